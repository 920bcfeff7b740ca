Imports System
Imports System.Data
Imports System.Web
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebControl
Imports System.Web.UI.HtmlControls

''' <summary>
''' Edits one exam session, chosen by the numeric id in the query string. The form shows the
''' session's fields from viw_ksCc, but a save writes only the start time and the length in minutes
''' back to tb_kscc.
''' </summary>
Public Class admin_bc_ksMeg_kscc
    Inherits System.Web.UI.Page

    Protected WithEvents Head1 As Global.System.Web.UI.HtmlControls.HtmlHead
    Protected WithEvents txtKsccName As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txtKcName As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents txtKsjName As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents drpKsjXz As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents txtBeginTime As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents RequiredFieldValidator1 As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents RegularExpressionValidator1 As Global.System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents txtMinutes As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents RequiredFieldValidator2 As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents CompareValidator2 As Global.System.Web.UI.WebControls.CompareValidator
    Protected WithEvents Button1 As Global.System.Web.UI.WebControls.Button
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' Stays empty until a save runs. The failure text goes through JavaScriptStringEncode, so it
    ''' cannot break out of the single-quoted alert string.
    ''' </summary>
    Public megInfo As String = ""
    ''' <summary>
    ''' One instance per request; its parameterless constructor finds the database file through the
    ''' current request.
    ''' </summary>
    Dim dbObj As New CMyDbCtrl

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '验证身份
        Server.Execute("../lib/checkIsLogin.aspx")

        ' IsNumeric guards both CInt calls in this class, so an id such as x is sent to
        ' error.aspx. Response.Redirect ends the response there.
        If Not IsNumeric(Request.QueryString("id")) Then
            Response.Redirect("../lib/error.aspx")
        ElseIf Not Page.IsPostBack Then
            '显示场次信息
            Dim dt As DataTable = dbObj.getDataTable("select * from viw_ksCc where ksccID=" & CInt(Request.QueryString("id")))
            ' Filled only on the first load, so a postback keeps the typed values for
            ' Button1_Click. With no matching row, Rows(0) throws, and CStr throws on a DBNull
            ' column.
            txtKsccName.Text = CStr(dt.Rows(0).Item("ksccName"))
            txtKcName.Text = CStr(dt.Rows(0).Item("kcName"))
            txtKsjName.Text = CStr(dt.Rows(0).Item("ksjName"))
            ' Setting Text on the drop-down list selects the item with that value.
            drpKsjXz.Text = CStr(dt.Rows(0).Item("ksjXz"))
            txtBeginTime.Text = CStr(dt.Rows(0).Item("beginTime"))
            txtMinutes.Text = CStr(dt.Rows(0).Item("minutes"))
        End If
    End Sub

    Protected Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim strErr As String = ""
        ' IsValid is the result of the page's validators. Checking it first means CDate and CInt
        ' below get text that has passed them.
        If Not Page.IsValid Then Exit Sub
        '修改场次
        Dim dt As DataTable = dbObj.getDataTable("select * from tb_kscc where ksccID=" & CInt(Request.QueryString("id")))
        Dim dr As DataRow = dt.Rows(0)
        ' Only these two columns change. The adapter writes back only modified rows, so the other
        ' columns keep their stored values.
        dr("beginTime") = CDate(txtBeginTime.Text)
        dr("minutes") = CInt(txtMinutes.Text)
        ' On failure strErr already has its quotes and line breaks removed by update.
        If dbObj.update(dt, "tb_kscc", strErr) Then
            megInfo = "alert('修改场次信息成功！');"
        Else
            megInfo = "alert('修改场次信息失败！详细原因：" & HttpUtility.JavaScriptStringEncode(strErr) & "');"
        End If
    End Sub
End Class
