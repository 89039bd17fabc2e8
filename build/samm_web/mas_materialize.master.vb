Imports System.Web.UI
Imports System.Web.UI.WebControls
Partial Class mas_materialize
    Inherits MasterPage

End Class
