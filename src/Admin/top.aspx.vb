Imports System.Data.OleDb
Imports System.Drawing.Graphics
Imports System.Security.Permissions

Partial Public Class admin_bc_top
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Runs lib/checkIsLogin.aspx inline on every load, before this top-frame page renders its own
    ''' content.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Server.Execute("lib/checkIsLogin.aspx")
    End Sub

End Class
