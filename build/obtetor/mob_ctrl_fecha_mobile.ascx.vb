Imports System
Imports System.Web.UI.WebControls

''' <summary>
''' Shows a date and time as five drop-down lists (year, month, day, hour, minute) and exposes them
''' as one Date through a_dat_fecha. The lists are filled once, on the first request. On later
''' postbacks they keep their items through view state. Reading the property clamps the day to the
''' month's length. Writing it rounds the minute down to the 5-minute steps the list offers.
''' </summary>
Public Class mob_ctrl_fecha_mobile
    Inherits obtetor.Componente

#Region "Propiedades"

    Public Property a_dat_fecha() As Date
        Get
            Return f_dat_fechaSeleccionada()
        End Get
        Set(ByVal value As Date)
            s_establecerFecha(value)
        End Set
    End Property

#End Region

#Region "Métodos"

    Private Function f_dat_fechaSeleccionada() As Date
        Dim dat_fecha As Date

        ' An invalid day is clamped to the last day of the month. For example, 31 with February
        ' 2023 gives 28, so the DateTime constructor does not throw.
        dat_fecha = New DateTime(Me.drpAno.SelectedValue, Me.drpMes.SelectedValue, Math.Min(CInt(Me.drpDia.SelectedValue), Date.DaysInMonth(Me.drpAno.SelectedValue, Me.drpMes.SelectedValue)), Me.drpHora.SelectedValue, Me.drpMinuto.SelectedValue, 0)

        Return dat_fecha
    End Function

    Private Sub s_establecerFecha(ByVal p_dat_fecha As Date)
        drpAno.SelectedValue = p_dat_fecha.Year
        drpMes.SelectedValue = p_dat_fecha.Month
        drpDia.SelectedValue = p_dat_fecha.Day
        drpHora.SelectedValue = p_dat_fecha.Hour
        ' Subtracting the remainder rounds down to a multiple of 5, so 37 becomes 35, which
        ' matches a list item.
        drpMinuto.SelectedValue = p_dat_fecha.Minute - p_dat_fecha.Minute Mod 5
    End Sub

    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
    End Sub

    Private Sub s_inicializarDrops()

        Dim n As Integer
        ' Only the current year and the previous year are offered.
        Me.drpAno.Items.Add(New ListItem(Now.Year, Now.Year))
        Me.drpAno.Items.Add(New ListItem(Now.Year - 1, Now.Year - 1))

        For n = 1 To 31
            Me.drpDia.Items.Add(New ListItem(n, n))
        Next
        For n = 1 To 12
            ' The fixed year 2007 is used only to get each month's name in the current culture.
            ' The item value is the month number 1 to 12.
            Me.drpMes.Items.Add(New ListItem(Format(CDate(New DateTime(2007, n, 1)), "MMMM"), n))
        Next
        For n = 0 To 23
            Me.drpHora.Items.Add(New ListItem(n, n))
        Next
        For n = 0 To 59
            If (n Mod 5 = 0) Then
                Me.drpMinuto.Items.Add(New ListItem(Format(CInt(n), "00"), n))
            End If
        Next

    End Sub

#End Region

#Region "Manejadores"

    ''' <summary>
    ''' Despite its name, this handler runs on Init. Filling the lists only when IsPostBack is false
    ''' relies on view state to restore them on postbacks.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        If Not IsPostBack Then
            s_inicializarDrops()
        End If
    End Sub


#End Region

End Class
