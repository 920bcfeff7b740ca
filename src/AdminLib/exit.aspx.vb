Option Explicit On
Option Strict On

Imports System.Web.Mail
Imports System.Web
Imports System.Web.UI

Partial Public Class myCPanel_lib_exit
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Script built on load; empty until Page_Load runs.
    ''' </summary>
    Public megInfo As String = ""

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Session.Clear()
        ' An expiry in the past makes the browser discard adminInfo, so the login check cannot
        ' restore the session from it.
        Response.Cookies("adminInfo").Expires = DateTime.Now.AddHours(-1)
        megInfo = "alert('退出登陆成功!');window.location.replace('/admin_bc/login.aspx')"
    End Sub
End Class
