<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_doc_inc_evaluaciones" %>
<div class="encuesta">
    <asp:Repeater ID="rpt_preguntas" runat="server">
        <ItemTemplate>
            <div class="pregunta">
                <asp:HiddenField ID="hdd_idPregunta" runat="server" Value='<%# Eval("id") %>' />
                <span class="lbl_etiqueta"><%# HttpUtility.HtmlEncode(Convert.ToString(Eval("pregunta"))) %></span>
                <asp:RadioButtonList ID="rbl_valor" runat="server" RepeatDirection="Horizontal">
                    <asp:ListItem Value="1">1</asp:ListItem>
                    <asp:ListItem Value="2">2</asp:ListItem>
                    <asp:ListItem Value="3">3</asp:ListItem>
                    <asp:ListItem Value="4">4</asp:ListItem>
                    <asp:ListItem Value="5">5</asp:ListItem>
                </asp:RadioButtonList>
            </div>
        </ItemTemplate>
    </asp:Repeater>
    <asp:Button ID="btn_enviar" runat="server" Text="Enviar" />
    <asp:Label ID="lbl_mensajeEncuesta" runat="server" />
</div>
