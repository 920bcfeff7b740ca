Imports System.Data.OleDb
Partial Class wait
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Pre-exam waiting page that needs a logged-in student. It fills public strings with the
    ''' current time, the exam start time and the instructions from tb_option, and its start button
    ''' leads to main.aspx.
    ''' </summary>
    Public jsInfo As String = ""
    Public fnowInfo As String = ""
    Public nowInfo As String = ""
    Public stInfo As String = ""
    Public fstInfo As String = ""
    Public ksSmInfo As String = ""

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Without a login this sends the student back to the login page.
        If Session("stuKsNo") = Nothing Then
            Response.Redirect("default.aspx")
        End If

        fnowInfo = Format(Now, "MM-dd-yyyy HH:mm:ss")
        stInfo = Format(CDate(Session("beginTime")), "HH:mm:ss")
        fstInfo = Format(CDate(Session("beginTime")), "MM-dd-yyyy HH:mm:ss")

        Dim oDbCtrl As New CMyDbCtrl
        ' Line breaks in the instructions become <br/> tags for HTML display.
        ksSmInfo = oDbCtrl.ExecuteScalar("select ksSm from tb_option").ToString.Replace(vbCrLf, "<br/>")

    End Sub
    Protected Sub ibtnStart_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ibtnStart.Click

        Response.Redirect("main.aspx")

    End Sub
End Class
