<%@ Control Language="VB" AutoEventWireup="false" Inherits="obtetor.controles_cat_inc_planMantenimiento" %>
<%-- Plan de mantenimiento del modelo (009): sus temparios; se agregan con la búsqueda múltiple. --%>
<asp:Label ID="Label1" runat="server" CssClass="lbl" Text="Temparios:" />
<samtags:BusquedaAvanzadaMultiple ID="bumTemparios" runat="server" a_str_tabla="cat_catalogo_tempario" a_bol_postBack="true" />
<samtags:BotonImagen ID="bti_editar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Editar" ToolTip="Editar" CausesValidation="false" />
<samtags:BotonImagen ID="bti_eliminar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Eliminar" ToolTip="Eliminar" CausesValidation="false" />
<samtags:Grilla ID="gri_temparios" runat="server" />
