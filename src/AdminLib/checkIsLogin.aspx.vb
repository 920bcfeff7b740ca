Option Explicit On
Option Strict On

Imports System.Web.Mail
Imports System.Web
Imports System.Web.UI

Partial Public Class myCPanel_lib_checkIsLogin
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Lets a request through when all three admin session values exist; otherwise the adminInfo
    ''' cookie must restore them or the page redirects to login.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Session("adminName") Is Nothing Or Session("adminPwd") Is Nothing Or Session("adminID") Is Nothing Then
            If Request.Cookies("adminInfo") Is Nothing Then
                Response.Redirect("/admin_bc/login.aspx")
            Else
                ' Passes only if every cookie key exists and adminPwd equals the application-wide
                ' adminToken; a missing token also redirects.
                If Request.Cookies("adminInfo")("adminName") Is Nothing Or Request.Cookies("adminInfo")("adminID") Is Nothing Or Request.Cookies("adminInfo")("adminPwd") Is Nothing OrElse Application("adminToken") Is Nothing OrElse Request.Cookies("adminInfo")("adminPwd") <> CStr(Application("adminToken")) Then
                    Response.Redirect("/admin_bc/login.aspx")
                Else
                    ' Restoring Session here lets later loads skip the cookie check.
                    Session("adminName") = Request.Cookies("adminInfo")("adminName")
                    Session("adminID") = Request.Cookies("adminInfo")("adminID")
                    Session("adminPwd") = Request.Cookies("adminInfo")("adminPwd")
                End If

            End If
        End If

    End Sub
End Class
