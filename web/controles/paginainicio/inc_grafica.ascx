<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_paginaInicio_inc_grafica" %>
<div class="grafica">
    <asp:Repeater ID="rpt_barras" runat="server">
        <ItemTemplate>
            <div class="barra" title='<%# Eval("tooltip") %>'>
                <a href='<%# Eval("link") %>'><%# Eval("texto") %></a>
                <span style='display:inline-block;height:12px;background-color:<%# Eval("color") %>;width:<%# f_int_ancho(Eval("por")) %>px'></span>
                <%# Eval("cantidad") %>
            </div>
        </ItemTemplate>
    </asp:Repeater>
</div>
