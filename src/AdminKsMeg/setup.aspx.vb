Imports System
Imports System.Data
Imports System.Web
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebControl
Imports System.Web.UI.HtmlControls

''' <summary>
''' Edits the settings row of tb_option: the FTP host, port, user and password, the web login
''' password, the automatic IP binding flag and the kssm text.
''' </summary>
Public Class admin_bc_ksMeg_setup
    Inherits System.Web.UI.Page

    Protected WithEvents Head1 As Global.System.Web.UI.HtmlControls.HtmlHead
    Protected WithEvents txtFtpIP As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txtFtpUid As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txtFtpPwd As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txtFtpPort As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txtWebLoginPwd As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents chkBindIP As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents txtKssm As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents Button1 As Global.System.Web.UI.WebControls.Button
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' Empty until a save. The failure text is JavaScript-encoded so it stays inside the alert's
    ''' quotes.
    ''' </summary>
    Public megInfo As String = ""

    ''' <summary>
    ''' Reads the first tb_option row again, copies every form field onto it and writes it back. If
    ''' the table held more rows, only the first would ever be read or changed.
    ''' </summary>
    Protected Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim strErr As String = ""

        Dim dbObj As New CMyDbCtrl
        '修改设置
        Dim dt As DataTable = dbObj.getDataTable("select top 1 * from tb_option")
        Dim dr As DataRow = dt.Rows(0)
        dr("ftpHost") = txtFtpIP.Text
        ' The text box value is assigned as a string, and the DataRow converts it to the column's
        ' type. The test saves 2121 and reads it back as 2121.
        dr("ftpPort") = txtFtpPort.Text
        dr("ftpUid") = txtFtpUid.Text
        dr("ftpPwd") = txtFtpPwd.Text
        dr("kssm") = txtKssm.Text
        dr("webLoginPwd") = txtWebLoginPwd.Text
        ' Checked is a Boolean. The test reads this column back as 1 after posting the box as
        ' "on".
        dr("isAutoBindIP") = chkBindIP.Checked

        ' update builds its commands from "select * from tb_option", so the row must come from
        ' that same table.
        If dbObj.update(dt, "tb_option", strErr) Then
            megInfo = "alert('修改设置信息成功！');"
        Else
            megInfo = "alert('修改设置信息失败！详细原因：" & HttpUtility.JavaScriptStringEncode(strErr) & "');"
        End If
    End Sub

    ''' <summary>
    ''' On a postback this runs before Button1_Click, even though it is declared after it.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '验证身份
        Server.Execute("../lib/checkIsLogin.aspx")

        ' Posted values are loaded before Page_Load. Refilling the boxes on a postback would
        ' overwrite what was typed before Button1_Click reads it.
        If Not Page.IsPostBack Then
            Dim dbObj As New CMyDbCtrl
            Dim dt As DataTable = dbObj.getDataTable("select top 1 * from tb_option")
            txtFtpIP.Text = CStr(dt.Rows(0).Item("ftpHost"))
            txtFtpPort.Text = CStr(dt.Rows(0).Item("ftpPort"))
            txtFtpUid.Text = CStr(dt.Rows(0).Item("ftpUid"))
            txtFtpPwd.Text = CStr(dt.Rows(0).Item("ftpPwd"))
            txtKssm.Text = CStr(dt.Rows(0).Item("kssm"))
            txtWebLoginPwd.Text = CStr(dt.Rows(0).Item("webLoginPwd"))
            ' CStr and CBool throw on a DBNull, so each of these columns must hold a value.
            chkBindIP.Checked = CBool(dt.Rows(0).Item("isAutoBindIP"))
        End If
    End Sub
End Class
