Partial Class master_master_mas_mobile
    Inherits System.Web.UI.MasterPage

End Class
