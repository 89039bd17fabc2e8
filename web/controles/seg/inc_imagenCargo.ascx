<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_seg_inc_imagenCargo" %>
<%-- Pestaña de los cargos (051): la imagen del cargo, de images/personajes; se copia a plantillas/cargos/<cargo>_<imagen>. --%>
<asp:DataList ID="dtl_imagenes" runat="server" RepeatDirection="Horizontal">
    <ItemTemplate><asp:Image ID="img_cargo" runat="server" /><br /><asp:RadioButton ID="rdb_cargo" runat="server" /></ItemTemplate>
</asp:DataList>
<samtags:BotonImagen ID="btn_aceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Guardar" Width="24px" />
