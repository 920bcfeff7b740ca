''' <summary>
''' Fills the drop-down with active rows from viw_ksCc on the first load only, so a postback keeps
''' the user's choice. The confirm button redirects to default.aspx with the selected ksCcID as
''' ksccID, and the other button redirects there without it.
''' </summary>
Public Class selKscc
    Inherits System.Web.UI.Page

    Protected Sub ibtnCfm_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles ibtnCfm.Click
        Response.Redirect("default.aspx?ksccID=" & DropDownList1.SelectedValue)

    End Sub

    Protected Sub ibtnRef_Click1(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles ibtnRef.Click
        Response.Redirect("default.aspx")
    End Sub

    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        If Page.IsPostBack Then Exit Sub
        Dim dbx As New CMyDbCtrl
        DropDownList1.DataSource = dbx.getDataTable("select ksCcID,ksCcName from viw_ksCc where isActive=true")
        DropDownList1.DataBind()
    End Sub
End Class
