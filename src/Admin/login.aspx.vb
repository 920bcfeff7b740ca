Imports System.Data.OleDb

Partial Public Class admin_bc_login
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Checks an admin login in three stages (password format, session captcha, stored password)
    ''' and stops at the first failure, leaving an alert script in megInfo; on success it sets
    ''' session values and the adminInfo cookie, then redirects.
    ''' </summary>
    Private accdb As New CMyDbCtrl
    Public megInfo As String = ""
    Protected Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        ' A non-empty result from checkString means the text failed and is used as the reason in
        ' the alert.
        Dim chkResult As String = CMyFs.checkString(txtAdminPwd.Text)
        If chkResult <> "" Then
            megInfo = "alert('管理员密码" & chkResult & "');"
            Exit Sub
        End If
        ' A missing session captcha counts as a mismatch, so a request with an expired or absent
        ' session cannot proceed.
        If Session("checkcodes") Is Nothing OrElse txtCheckcodes.Text <> Session("checkcodes") Then
            megInfo = "alert('验证码错误!');"
            txtCheckcodes.Focus()
            Exit Sub
        End If
        ' Compares against webLoginPwd from a single tb_option row, trimmed of surrounding
        ' whitespace.
        Dim adminPwd As String = accdb.ExecuteScalar("select top 1 webLoginPwd from tb_option").ToString.Trim
        If adminPwd = txtAdminPwd.Text Then
            Session("adminName") = "admin"
            Session("adminPwd") = txtAdminPwd.Text
            Session("adminID") = "1"
            '登录凭据只存在服务器端，cookie中只放本次登录的随机令牌，由checkIsLogin核对
            Application("adminToken") = Guid.NewGuid().ToString("N")
            Response.Cookies("adminInfo").Item("adminName") = CStr(Session("adminName"))
            Response.Cookies("adminInfo").Item("adminPwd") = CStr(Application("adminToken"))
            Response.Cookies("adminInfo").Item("adminID") = CStr(Session("adminID"))
            Response.Redirect("default.aspx")
        Else
            megInfo = "alert('输入的管理密码错误!');"
        End If
    End Sub
End Class
