<%@ Control Language="VB" AutoEventWireup="false" Inherits="samm_controles.controles_generales_cargueArchivos" %>
<%-- Importar (008): plantilla, archivo, correspondencia de columnas (gvColumnas), estrategia y registro del cargue. --%>
<div class="cargueArchivos">
    <asp:Label ID="lbl_titulo" runat="server" CssClass="lbl_titulo" />
    <table class="tbl_general">
        <tr>
            <td><asp:Label ID="label11" runat="server" CssClass="lbl_numero" Text="1" /></td>
            <td>
                <asp:Label ID="Label1" runat="server" CssClass="lbl" Text="Plantilla:" />
                <asp:LinkButton ID="lnkDescargar" runat="server" CausesValidation="false" />
                <asp:LinkButton ID="lnkDescargarIds" runat="server" CausesValidation="false" />
                <asp:HyperLink ID="hprAyuda" runat="server" Text="?" Target="_blank" />
            </td>
        </tr>
        <tr>
            <td><asp:Label ID="label12" runat="server" CssClass="lbl_numero" Text="2" /></td>
            <td>
                <asp:Label ID="lbl_seleccioneArchivo" runat="server" CssClass="lbl" Text="Archivo de Excel o CSV con la fila de títulos." />
                <asp:Label ID="lbl_tamañoArchivo" runat="server" CssClass="lbl_nota" /><br />
                <asp:Label ID="lblArchivo" runat="server" CssClass="lbl" />
                <asp:FileUpload ID="ful_archivo" runat="server" />
                <asp:Label ID="lblNombreHoja" runat="server" CssClass="lbl" />
                <asp:TextBox ID="txtNombreHoja" runat="server" Width="150px" />
                <samtags:BotonImagen ID="imbAceptar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Cargar" CausesValidation="false" />
                <asp:CheckBox ID="chb_editarExistencia" runat="server" Visible="false" Text="Cargar los atributos del equipo (columnas sección|atributo)" />
            </td>
        </tr>
        <tr>
            <td><asp:Label ID="label3" runat="server" CssClass="lbl_numero" Text="3" /></td>
            <td>
                <asp:Label ID="lbl_asignarcolumnas" runat="server" CssClass="lbl" Text="Columnas del archivo para cada columna de la tabla:" />
                <asp:GridView ID="gvColumnas" runat="server" AutoGenerateColumns="false" CssClass="grilla">
                    <Columns>
                        <asp:TemplateField HeaderText="Campo">
                            <ItemTemplate>
                                <asp:Label ID="lbl_col" runat="server" Text='<%# Eval("columna") %>' />
                                <asp:Label ID="lbl_col1" runat="server" Text='<%# Eval("columna") %>' Visible="false" />
                            </ItemTemplate>
                        </asp:TemplateField>
                        <asp:TemplateField HeaderText="Columna">
                            <ItemTemplate><asp:Label ID="lbl_id" runat="server" Text='<%# Eval("columna") %>' /></ItemTemplate>
                        </asp:TemplateField>
                        <asp:TemplateField HeaderText="En el archivo">
                            <ItemTemplate><asp:DropDownList ID="drpColumna" runat="server" /></ItemTemplate>
                        </asp:TemplateField>
                        <asp:TemplateField HeaderText="Buscar por">
                            <ItemTemplate><asp:DropDownList ID="drpForanea" runat="server" /></ItemTemplate>
                        </asp:TemplateField>
                        <asp:TemplateField HeaderText="Requerido">
                            <ItemTemplate>
                                <asp:CheckBox ID="chb_requerido" runat="server" Checked='<%# Eval("requerido") %>' Enabled="false" />
                                <asp:Label ID="lbl_esPadre" runat="server" Text='<%# Eval("esPadre") %>' Visible="false" />
                            </ItemTemplate>
                        </asp:TemplateField>
                        <asp:BoundField DataField="tipo" HeaderText="Tipo" />
                        <asp:BoundField DataField="tamano" HeaderText="Tamaño" HtmlEncode="false" />
                    </Columns>
                </asp:GridView>
            </td>
        </tr>
        <tr>
            <td><asp:Label ID="label13" runat="server" CssClass="lbl_numero" Text="4" /></td>
            <td>
                <asp:Label ID="lbl_opciones" runat="server" CssClass="lbl" Text="Opciones:" />
                <asp:RadioButtonList ID="rblEstrategiaActualziacion" runat="server" RepeatDirection="Horizontal">
                    <asp:ListItem Value="1" Text="Insertar los nuevos y actualizar los existentes" Selected="True" />
                    <asp:ListItem Value="2" Text="Sólo insertar" />
                    <asp:ListItem Value="3" Text="Sólo actualizar" />
                </asp:RadioButtonList>
                <asp:CheckBox ID="chb_codigoUnico" runat="server" Text="Código de inventario único" />
                <asp:Label ID="Label2" runat="server" CssClass="lbl" Text="Iniciar:" />
                <samtags:BotonImagen ID="imbAceptarIniciar" runat="server" ImageUrl="~/img/ingresar.svg" AlternateText="Iniciar" CausesValidation="false" />
            </td>
        </tr>
    </table>
    <asp:TextBox ID="txtLog" runat="server" TextMode="MultiLine" Rows="6" Width="95%" ReadOnly="true" />
    <asp:HyperLink ID="hprLog" runat="server" Text="Registro del cargue" Target="_blank" />
</div>
