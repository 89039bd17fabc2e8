<%@ Page Language="VB" MasterPageFile="~/MasterPage.master" AutoEventWireup="false" CodeBehind="cambiarClave.aspx.vb" Inherits="samm_web.forms_general_cambiarClave" %>

<asp:Content ID="cnt_cambiarClave" ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
    <asp:Label ID="lbl_titulo" runat="server" CssClass="lbl_titulo" 
        meta:resourcekey="lbl_tituloResource1" Text="Cambiar contraseña"></asp:Label>
    <samtags:TabsPersonalizados ID="Tabs" runat="server" />

    <samtags:Popup ID="popup1" runat="server" />
    <asp:MultiView ID="mvw_modulos" runat="server" ActiveViewIndex="0">

    <asp:View ID="svw_informacion" runat="server">
        <asp:Panel CssClass="pan_panelButones" ID="Panel2" runat="server" ToolTip="Contiene los botones disponibles para el registro seleccionado">
            <samtags:BotonImagen ID="imbGuardar" runat="server" ToolTip="Permite guardar los datos ingresados" EnableTheming="True" />
        </asp:Panel>
        <input id="txt_idUsuario" type="hidden" runat="server" />
    <input id="txt_codigoUsuario" type="hidden" runat="server" />
    <p />
        <asp:Panel ID="pan_formulario" runat="server" CssClass="panFiltro" 
            Width="810px" ToolTip="Contiene los datos disponibles del registro seleccionado">
<asp:Label CssClass="lbl_tituloBuscar" ID="lbl_inf_information" 
                runat="server" meta:resourcekey="lbl_inf_informationResource1"></asp:Label>
            <hr class="hr_busqueda" />
        <table class="tbl_general" cellpadding="0" cellspacing="0" width="100%">
            <tr>
                <td class="td_tituloCampo">
                <asp:Label ID="lbl_usuario_i" runat="server" CssClass="lbl" 
                        meta:resourceKey="lbl_usuario_iResource1" Text="Usuario:"></asp:Label>
                </td>
                <td class="td_campo">
                <asp:TextBox ID="txt_usuario_1" runat="server" CssClass="txt_codigoUsuario" 
                        Width="175px" meta:resourcekey="txt_usuario_1Resource1"></asp:TextBox>
                    &nbsp;
                <asp:RequiredFieldValidator ID="rfv_usuario" runat="server" 
                        ControlToValidate="txt_usuario_1" 
                        meta:resourcekey="rfv_usuarioResource1" 
                        ToolTip="El campo 'Usuario' es obligatorio." CssClass="vld">*</asp:RequiredFieldValidator>
                </td>
                <td class="td_tituloCampo">
                <asp:Label ID="lbl_usuario_codigo" runat="server" CssClass="lbl" 
                        meta:resourceKey="lbl_usuario_codigoResource1" Text="Código usuario:"></asp:Label>
                </td>
                <td class="td_campo">
                <asp:TextBox ID="txt_usuario_codigo" runat="server" 
                        CssClass="txt_codigoUsuario" Width="175px" 
                        meta:resourcekey="txt_usuario_codigoResource1"></asp:TextBox>
                    &nbsp;
                </td>
            </tr>
            <tr>
                <td class="td_tituloCampo" style="display:none">
                <asp:Label ID="lbl_id_perfil" runat="server" CssClass="lbl" 
                        meta:resourceKey="lbl_id_perfilResource1" Text="Perfil:"></asp:Label>
                </td>
                <td class="td_campo" style="display:none">
                <asp:TextBox ID="lbl_perfil" runat="server" CssClass="txt_codigoUsuario" 
                        Width="150px" ReadOnly="True" meta:resourcekey="lbl_perfilResource1"></asp:TextBox>
                </td>
                <td class="td_tituloCampo">
                <asp:Label ID="lbl_id_cargo" runat="server" CssClass="lbl" 
                        meta:resourceKey="lbl_id_cargoResource1" Text="Cargo:"></asp:Label>
                </td>
                <td class="td_campo">
                <asp:TextBox ID="lbl_cargo" runat="server" CssClass="txt_codigoUsuario" 
                        Width="150px" ReadOnly="True" meta:resourcekey="lbl_cargoResource1"></asp:TextBox>
                </td>
            </tr>
            <tr>
                <td class="td_tituloCampo">
                <asp:Label ID="lbl_id_grupo" runat="server" CssClass="lbl" 
                        meta:resourceKey="lbl_id_grupoResource1" Text="Grupo:"></asp:Label>
                </td>
                <td class="td_campo">
                <asp:TextBox ID="lbl_grupo" runat="server" CssClass="txt_codigoUsuario" 
                        Width="150px" ReadOnly="True" meta:resourcekey="lbl_grupoResource1"></asp:TextBox>
                </td>
                
                <td class="td_tituloCampo">
                <asp:Label ID="lbl_id_zona" runat="server" CssClass="lbl" 
                        meta:resourceKey="lbl_id_zonaResource1" Text="Zona:"></asp:Label>
                </td>
                <td class="td_campo">
                <asp:TextBox ID="lbl_zona" runat="server" CssClass="txt_codigoUsuario" 
                        Width="150px" ReadOnly="True" meta:resourcekey="lbl_zonaResource1"></asp:TextBox>
                    </td>
            </tr>
             <tr>
                <td class="td_tituloCampo">
                <asp:Label ID="lbl_nombre" runat="server" CssClass="lbl" 
                        meta:resourceKey="lbl_nombreResource1" Text="Nombre:"></asp:Label>
                </td>
                <td class="td_campo">
                <asp:TextBox ID="txt_nombre" runat="server" CssClass="txt_nombre" Width="250px" 
                        meta:resourcekey="txt_nombreResource1"></asp:TextBox>
                </td>
                <td class="td_tituloCampo">
                <asp:Label ID="lbl_identificacion" runat="server" CssClass="lbl" 
                        meta:resourceKey="lbl_identificacionResource1" Text="Identificación:"></asp:Label>
                </td>
                <td class="td_campo">
                <asp:TextBox ID="txt_identificacion" runat="server" CssClass="txt_formulario" 
                        Width="175px" meta:resourcekey="txt_identificacionResource1"></asp:TextBox>
                    &nbsp;
                </td>
            </tr>
            <tr>
                <td class="td_tituloCampo">
                <asp:Label ID="lbl_profesion" runat="server" CssClass="lbl" 
                        meta:resourceKey="lbl_profesionResource1" Text="Profesión:"></asp:Label>
                </td>
                <td class="td_campo">
                <asp:TextBox ID="txt_profesion" runat="server" CssClass="txt_nombre" 
                        Width="250px" meta:resourcekey="txt_profesionResource1"></asp:TextBox>
                </td>
                <td class="td_tituloCampo">
                <asp:Label ID="lbl_email" runat="server" CssClass="lbl" 
                        meta:resourceKey="lbl_emailResource1" Text="Correo electrónico:"></asp:Label>
                </td>
                <td class="td_campo">
                <asp:TextBox ID="txt_email" runat="server" CssClass="txt_formulario" 
                        Width="175px" meta:resourcekey="txt_emailResource1"></asp:TextBox><asp:RequiredFieldValidator 
                        ID="rfv_email" runat="server" CssClass="vld" 
                        ControlToValidate="txt_email" 
                        ErrorMessage="El campo Correo electrónico no debe estar vacío." 
                        ToolTip="El campo Correo electrónico no debe estar vacío." 
                        meta:resourcekey="rfv_emailResource1">*</asp:RequiredFieldValidator>
                    <asp:RegularExpressionValidator ID="rev_email" runat="server" 
                        ControlToValidate="txt_email" Display="Dynamic" 
                        ErrorMessage="Correo electrónico inválido" 
                        ToolTip="Correo electrónico inválido" 
                        ValidationExpression="[a-zA-Z][a-zA-Z0-9_-]*(\.[a-zA-Z0-9_-]+)*@[a-zA-Z0-9-]+(\.[a-zA-Z0-9-]+)*\.([a-zA-Z]{2,9})" 
                        CssClass="vld" meta:resourcekey="rev_emailResource1">*</asp:RegularExpressionValidator>
                </td>
            </tr>
            <tr>
                <td class="td_tituloCampo">
                <asp:Label ID="lbl_direccion" runat="server" CssClass="lbl" 
                        meta:resourceKey="lbl_direccionResource1" Text="Dirección:"></asp:Label>
                </td>
                <td class="td_campo">
                <asp:TextBox ID="txt_direccion" runat="server" CssClass="txt_nombre" 
                        Width="250px" meta:resourcekey="txt_direccionResource1"></asp:TextBox>
                </td>
                <td class="td_tituloCampo">
                <asp:Label ID="lbl_telefono" runat="server" CssClass="lbl" 
                        meta:resourceKey="lbl_telefonoResource1" Text="Teléfono:"></asp:Label>
                </td>
                <td class="td_campo">
                <asp:TextBox ID="txt_telefono" runat="server" CssClass="txt_codigoUsuario" 
                        Width="175px" meta:resourcekey="txt_telefonoResource1"></asp:TextBox>
                </td>
            </tr>
            <tr>
                <td class="td_tituloCampo">
                <asp:Label ID="lbl_sexo" runat="server" CssClass="lbl" 
                        meta:resourceKey="lbl_sexoResource1" Text="Sexo:"></asp:Label>
                </td>
                <td class="td_campo">
                <asp:RadioButtonList ID="rbl_sexo" runat="server" CssClass="rbl" 
                        RepeatDirection="Horizontal" meta:resourcekey="rbl_sexoResource1">
                    <asp:ListItem Value="1" meta:resourcekey="ListItemResource1">Mujer</asp:ListItem>
                    <asp:ListItem Value="0" meta:resourcekey="ListItemResource2">Hombre</asp:ListItem>
                </asp:RadioButtonList>
                <asp:HyperLink CssClass="lnk_opcion" ID="hpr_archivos" runat="server" 
                        Text="HyperLink" meta:resourcekey="hpr_archivosResource1"></asp:HyperLink><asp:RequiredFieldValidator 
                        ID="rfv_sexo" runat="server" CssClass="vld" ControlToValidate="rbl_sexo" 
                        ErrorMessage="El atributo Sexo está vacio" ToolTip="El atributo Sexo está vacio" 
                        meta:resourcekey="rfv_sexoResource1">*</asp:RequiredFieldValidator>
                </td>
            </tr>
        </table>
        <asp:ValidationSummary CssClass="vlsApp" ID="vlsFormulario" runat="server" 
                EnableClientScript="False" meta:resourcekey="vlsFormularioResource1" />
            <asp:Label ID="lbl_mansajeError" runat="server" CssClass="vld" 
                meta:resourcekey="lbl_mansajeErrorResource1"></asp:Label>
        </asp:Panel>
   
    </asp:View>
    
    <asp:View ID="svw_clave" runat="server">
    
        <asp:Panel CssClass="pan_panelButones" ID="Panel1" runat="server" ToolTip="Contiene los botones disponibles para el registro seleccionado">
            <samtags:BotonImagen ID="btn_guardar" runat="server" 
                Alto="0" meta:resourcekey="btn_guardarResource1" />
        </asp:Panel>
        <p />
        <asp:Panel ID="Panel3" runat="server" CssClass="panFiltro" 
            Width="660px" ToolTip="Contiene los datos disponibles del registro seleccionado">
        
    <asp:Label CssClass="lbl_tituloBuscar" ID="lbl_inf_users" runat="server" 
            meta:resourcekey="lbl_inf_usersResource1"></asp:Label>
            <hr class="hr_busqueda" />
        <table class="tbl_general" cellpadding="0" cellspacing="0" width="100%">
            <tr>
                <td class="td_tituloCampoLargo">
                <asp:Label ID="lbl_usuario" runat="server" CssClass="lbl" 
                        meta:resourceKey="lbl_usuarioResource1" Text="Usuario:"></asp:Label>
                </td>
                <td class="td_campoLargo">
                <asp:TextBox ID="txt_usuario" runat="server" CssClass="txt_codigoUsuario" 
                        Width="250px" ReadOnly="True" meta:resourcekey="txt_usuarioResource1"></asp:TextBox>
                    &nbsp;</td>
            </tr>
             <tr>
                <td class="td_tituloCampoLargo">
                <asp:Label ID="lbl_claveAnterior" runat="server" CssClass="lbl" 
                        meta:resourceKey="lbl_claveAnteriorResource1" Text="Contraseña actual:"></asp:Label> 
                </td>
                <td class="td_campoLargo">
                <asp:TextBox ID="txt_claveAnterior" runat="server" CssClass="txt_formulario" 
                        Width="250px" TextMode="Password" meta:resourcekey="txt_claveAnteriorResource1"></asp:TextBox>
                    &nbsp;<asp:RequiredFieldValidator ID="rfv_claveAnterior" runat="server" 
                        ControlToValidate="txt_claveAnterior" 
                        ErrorMessage="La contraseña actual está vacia" 
                        ToolTip="La contraseña actual está vacia" CssClass="vld" 
                        meta:resourcekey="rfv_claveAnteriorResource1">*</asp:RequiredFieldValidator>
                </td>
            </tr>
            <tr>
                <td class="td_tituloCampoLargo">
                <asp:Label ID="lbl_nuevaClave" runat="server" CssClass="lbl" 
                        meta:resourceKey="lbl_nuevaClaveResource1" Text="Nueva contraseña:"></asp:Label> 
                </td>
                <td class="td_campoLargo">
                <asp:TextBox ID="txt_nuevaClave" runat="server" CssClass="txt_formulario" 
                        Width="250px" TextMode="Password" meta:resourcekey="txt_nuevaClaveResource1"></asp:TextBox>
                    &nbsp;<asp:RequiredFieldValidator ID="rfv_nuevaClave" runat="server" 
                        ControlToValidate="txt_nuevaClave" 
                        ErrorMessage="La nueva contraseña está vacia" 
                        ToolTip="La nueva contraseña está vacia" CssClass="vld" 
                        meta:resourcekey="rfv_nuevaClaveResource1">*</asp:RequiredFieldValidator>
                    <asp:RegularExpressionValidator ID="revContrasenaSegura" runat="server" 
                        ControlToValidate="txt_nuevaClave" Display="Dynamic" 
                        ErrorMessage="Contraseña insegura, debe contener mínimo 8 caracteres, una mayúscula, una minúscula, un número y un símbolo" 
                        ToolTip="Contraseña insegura, debe contener mínimo 8 caracteres, una mayúscula, una minúscula, un número y un símbolo" 
                        ValidationExpression="(?=^.{8,}$)((?=.*\d)|(?=.*\W+))(?![.\n])(?=.*[A-Z])(?=.*[a-z]).*$" 
                        CssClass="vld" meta:resourcekey="revContrasenaSeguraResource1">*</asp:RegularExpressionValidator>
                </td> 
            </tr>
            <tr>
                <td class="td_tituloCampoLargo">
                <asp:Label ID="lbl_confirmarClave" runat="server" CssClass="lbl" 
                        meta:resourceKey="lbl_confirmarClaveResource1" Text="Confirmar nueva contraseña:"></asp:Label> 
                </td>
                <td class="td_campoLargo">
                <asp:TextBox ID="txt_confirmarClave" runat="server" CssClass="txt_formulario" 
                        Width="250px" TextMode="Password" meta:resourcekey="txt_confirmarClaveResource1"></asp:TextBox>
                    &nbsp;<asp:CompareValidator ID="cmv_confirmarClave" runat="server" 
                        ControlToCompare="txt_nuevaClave" ControlToValidate="txt_confirmarClave" 
                        CssClass="vld" meta:resourcekey="cmv_confirmarClaveResource1">*</asp:CompareValidator>
                </td>
            </tr>
           
        </table>
        <asp:ValidationSummary CssClass="vlsApp" ID="vlsCambio" runat="server" 
                EnableClientScript="False" meta:resourcekey="vlsCambioResource1" />
            <asp:Label ID="lbl_claveIncorrecta" runat="server" CssClass="vld" 
                meta:resourcekey="lbl_claveIncorrectaResource1"></asp:Label>
         
        </asp:Panel>
    
   
    </asp:View>
    <asp:View ID="view_preferencias" runat="server">
<div class="divPpreferencias">
        <samtags:Apariencia ID="apariencia1" runat="server" a="seg_usuario" />
                <asp:ValidationSummary CssClass="vlsApp" ID="ValidationSummary1" runat="server" 
            meta:resourcekey="ValidationSummary1Resource1"/>
                </div>
    </asp:View>
    
    </asp:MultiView>
</asp:Content>
