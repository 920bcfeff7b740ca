Partial Class admin_bc_ksMeg_help
    Inherits System.Web.UI.Page

End Class
