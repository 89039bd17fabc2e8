' STAND-IN: ASP.NET Mobile Controls (System.Web.Mobile), que Mono no trae y ningún paquete sirve.
' Sólo los tipos y miembros que usa la página de ingreso móvil, montados sobre los controles web
' de System.Web: la página, el formulario, etiquetas, cajas de texto, el botón y la lista de selección.

Namespace System.Web.Mobile
    Public Class MobileCapabilities
        Inherits HttpBrowserCapabilities
    End Class
End Namespace

Namespace System.Web.UI.MobileControls

    Public Class MobilePage
        Inherits Page
    End Class

    ''' <summary>El formulario de la página móvil.</summary>
    Public Class Form
        Inherits HtmlControls.HtmlForm
        Public Property Title As String
    End Class

    Public Class Label
        Inherits WebControls.Label
    End Class

    Public Class TextBox
        Inherits WebControls.TextBox
        Public Property Password As Boolean
            Get
                Return TextMode = WebControls.TextBoxMode.Password
            End Get
            Set(ByVal value As Boolean)
                TextMode = If(value, WebControls.TextBoxMode.Password, WebControls.TextBoxMode.SingleLine)
            End Set
        End Property
    End Class

    Public Class Command
        Inherits WebControls.Button
    End Class

    ''' <summary>Lista de selección; Selection es el elemento elegido (Nothing si no hay).</summary>
    Public Class SelectionList
        Inherits WebControls.DropDownList
        Public ReadOnly Property Selection As WebControls.ListItem
            Get
                Return SelectedItem
            End Get
        End Property
    End Class

    ''' <summary>Estilos y plantillas por dispositivo: no dibujan nada en esta versión.</summary>
    Public Class StyleSheet
        Inherits Control
    End Class

    Public Class DeviceSpecific
        Inherits Control
    End Class

End Namespace
