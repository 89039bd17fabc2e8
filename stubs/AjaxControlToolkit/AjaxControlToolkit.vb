' STAND-IN: AjaxControlToolkit (los extensores de cliente que declara el código), que NuGet no sirve
' para este sitio. Cada extensor guarda sus propiedades y, al mostrarse, deja en la página un script
' corto que hace su trabajo sobre el control de TargetControlID: filtrar teclas, plegar un panel,
' cambiar una casilla por imágenes, convertir una caja en deslizador.

Namespace AjaxControlToolkit

    ''' <summary>Base de los extensores: el control al que se aplican y el script que lo hace.</summary>
    Public MustInherit Class ExtenderControlBase
        Inherits Control

        Public Property TargetControlID As String
        Public Property Enabled As Boolean = True

        ''' <summary>Id del cliente de un control hermano (busca en el contenedor de nombres, luego en la página).</summary>
        Protected Function f_str_clientId(ByVal p_str_id As String) As String
            If String.IsNullOrEmpty(p_str_id) Then Return ""
            Dim l_ctl As Control = If(NamingContainer?.FindControl(p_str_id), Page?.FindControl(p_str_id))
            Return If(l_ctl Is Nothing, p_str_id, l_ctl.ClientID)
        End Function

        ''' <summary>El script del extensor (JavaScript sobre el elemento de id p_str_id).</summary>
        Protected MustOverride Function f_str_script(ByVal p_str_id As String) As String

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            If Not Enabled OrElse String.IsNullOrEmpty(TargetControlID) Then Return
            Dim l_str As String = "(function(){var t=document.getElementById('" & f_str_clientId(TargetControlID) & "');if(!t)return;" & f_str_script(f_str_clientId(TargetControlID)) & "})();"
            ScriptManager.RegisterStartupScript(Me, GetType(ExtenderControlBase), ClientID, l_str, True)
        End Sub

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
        End Sub

        Protected Shared Function f_str_js(ByVal p_str As String) As String
            Return HttpUtility.JavaScriptStringEncode(If(p_str, ""))
        End Function
    End Class

    <Flags>
    Public Enum FilterTypes
        Custom = 1
        Numbers = 2
        UppercaseLetters = 4
        LowercaseLetters = 8
    End Enum

    Public Enum FilterModes
        ValidChars = 1
        InvalidChars = 2
    End Enum

    ''' <summary>Deja escribir en la caja sólo los caracteres permitidos (tipo y ValidChars), o quita los InvalidChars.</summary>
    Public Class FilteredTextBoxExtender
        Inherits ExtenderControlBase

        Public Property FilterType As FilterTypes = FilterTypes.Custom
        Public Property FilterMode As FilterModes = FilterModes.ValidChars
        Public Property ValidChars As String = ""
        Public Property InvalidChars As String = ""

        Public Function f_str_permitidos() As String
            Dim l_str As String = ValidChars
            If (FilterType And FilterTypes.Numbers) <> 0 Then l_str &= "0123456789"
            If (FilterType And FilterTypes.UppercaseLetters) <> 0 Then l_str &= "ABCDEFGHIJKLMNOPQRSTUVWXYZÑ"
            If (FilterType And FilterTypes.LowercaseLetters) <> 0 Then l_str &= "abcdefghijklmnopqrstuvwxyzñ"
            Return l_str
        End Function

        Protected Overrides Function f_str_script(ByVal p_str_id As String) As String
            Dim l_bln_validos As Boolean = FilterMode = FilterModes.ValidChars
            Return "var c='" & f_str_js(If(l_bln_validos, f_str_permitidos(), InvalidChars)) & "',v=" & If(l_bln_validos, "true", "false") & ";" &
                   "t.addEventListener('keypress',function(e){if(e.ctrlKey||e.altKey||e.key.length>1)return;if((c.indexOf(e.key)>=0)!==v)e.preventDefault();});" &
                   "t.addEventListener('input',function(){var s='';for(var i=0;i<t.value.length;i++){if((c.indexOf(t.value[i])>=0)===v)s+=t.value[i];}if(s!==t.value)t.value=s;});"
        End Function
    End Class

    ''' <summary>Cambia la casilla por una imagen que alterna entre CheckedImageUrl y UncheckedImageUrl.</summary>
    Public Class ToggleButtonExtender
        Inherits ExtenderControlBase

        Public Property ImageWidth As Integer = 16
        Public Property ImageHeight As Integer = 16
        Public Property CheckedImageUrl As String = ""
        Public Property UncheckedImageUrl As String = ""
        Public Property CheckedImageAlternateText As String = ""
        Public Property UncheckedImageAlternateText As String = ""

        Protected Overrides Function f_str_script(ByVal p_str_id As String) As String
            If CheckedImageUrl = "" OrElse UncheckedImageUrl = "" Then Return ""
            Return "var a=['" & f_str_js(ResolveClientUrl(UncheckedImageUrl)) & "','" & f_str_js(ResolveClientUrl(CheckedImageUrl)) & "'],x=['" & f_str_js(UncheckedImageAlternateText) & "','" & f_str_js(CheckedImageAlternateText) & "'];" &
                   "var i=document.createElement('img');i.width=" & ImageWidth & ";i.height=" & ImageHeight & ";i.style.cursor='pointer';" &
                   "function p(){var n=t.checked?1:0;i.src=a[n];i.alt=x[n];i.title=x[n];}" &
                   "i.onclick=function(){t.click();p();};t.style.display='none';t.parentNode.insertBefore(i,t.nextSibling);p();"
        End Function
    End Class

    ''' <summary>Pliega y despliega el panel al pulsar CollapseControlID / ExpandControlID, con sus textos e imágenes.</summary>
    Public Class CollapsiblePanelExtender
        Inherits ExtenderControlBase

        Public Property Collapsed As Boolean
        Public Property CollapseControlID As String = ""
        Public Property ExpandControlID As String = ""
        Public Property TextLabelID As String = ""
        Public Property CollapsedText As String = ""
        Public Property ExpandedText As String = ""
        Public Property ImageControlID As String = ""
        Public Property CollapsedImage As String = ""
        Public Property ExpandedImage As String = ""
        Public Property CollapsedSize As Integer
        Public Property ExpandedSize As Integer
        Public Property SuppressPostBack As Boolean = True

        Protected Overrides Function f_str_script(ByVal p_str_id As String) As String
            Return "var c=" & If(Collapsed, "true", "false") & ",l=document.getElementById('" & f_str_clientId(TextLabelID) & "'),m=document.getElementById('" & f_str_clientId(ImageControlID) & "');" &
                   "function p(){t.style.display=c?'none':'';if(l)l.innerHTML=c?'" & f_str_js(CollapsedText) & "':'" & f_str_js(ExpandedText) & "';if(m&&'" & f_str_js(CollapsedImage) & "')m.src=c?'" & f_str_js(ResolveClientUrl(If(CollapsedImage, ""))) & "':'" & f_str_js(ResolveClientUrl(If(ExpandedImage, ""))) & "';}" &
                   "function h(e){c=!c;p();if(e)e.preventDefault();}" &
                   "var b=document.getElementById('" & f_str_clientId(CollapseControlID) & "'),d=document.getElementById('" & f_str_clientId(ExpandControlID) & "');" &
                   "if(b)b.addEventListener('click',h);if(d&&d!==b)d.addEventListener('click',h);p();"
        End Function
    End Class

    Public Enum SliderOrientation
        Horizontal = 0
        Vertical = 1
    End Enum

    ''' <summary>Muestra la caja como deslizador entre Minimum y Maximum (Steps pasos) y copia el valor a BoundControlID.</summary>
    Public Class SliderExtender
        Inherits ExtenderControlBase

        Public Property Minimum As Double = 0
        Public Property Maximum As Double = 100
        Public Property Steps As Integer
        Public Property Decimals As Integer
        Public Property BoundControlID As String = ""
        Public Property Orientation As SliderOrientation = SliderOrientation.Horizontal
        Public Property Length As Integer

        Protected Overrides Function f_str_script(ByVal p_str_id As String) As String
            Dim l_str_paso As String = If(Steps > 1, ((Maximum - Minimum) / (Steps - 1)).ToString(Globalization.CultureInfo.InvariantCulture), If(Decimals > 0, (1 / Math.Pow(10, Decimals)).ToString(Globalization.CultureInfo.InvariantCulture), "1"))
            Return "t.type='range';t.min='" & Minimum.ToString(Globalization.CultureInfo.InvariantCulture) & "';t.max='" & Maximum.ToString(Globalization.CultureInfo.InvariantCulture) & "';t.step='" & l_str_paso & "';" &
                   If(Length > 0, "t.style." & If(Orientation = SliderOrientation.Vertical, "height", "width") & "='" & Length & "px';", "") &
                   "var b=document.getElementById('" & f_str_clientId(BoundControlID) & "');function p(){if(b){if('value' in b&&b.tagName!=='SPAN')b.value=t.value;else b.innerHTML=t.value;}}t.addEventListener('input',p);p();"
        End Function
    End Class

End Namespace
