' Binding, whatever the id, appends a line break and the resource empty-grid message inside an lbl
' span.
Imports System.Web.UI

Partial Public Class controles_cat_inc_resumen
  Inherits Componente

  Public Overrides Sub s_enlazar(ByVal P_int_idCatalogo As Integer)

    Me.Controls.Add(New LiteralControl("<br/>" & "<span class=""lbl"">" & "&nbsp;&nbsp;" & Resources.res_mensajes.grillaVacia & "</span>"))

  End Sub

End Class
