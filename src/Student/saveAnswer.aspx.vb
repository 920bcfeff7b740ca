''' <summary>
''' Takes main.aspx's saves: t names the question type (xzt, dxt, pdt, tkt), id the question and ans
''' the answer in its stored form; t=finish hands the paper in and goes on to the answers.
''' </summary>
Partial Public Class saveAnswer
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Session("stuKsNo") = Nothing Then Response.Redirect("default.aspx")

        Dim oDbCtrl As New CMyDbCtrl
        Dim t As String = Request("t")
        If t = "finish" Then
            oDbCtrl.ExecuteNonQuery("update tb_ksCcToStu set isFinished=true where stuID=? and ksCcID=?", Session("stuID"), Session("ksCcID"))
            Response.Redirect("rigAnswer.aspx")
        ElseIf Array.IndexOf({"xzt", "dxt", "pdt", "tkt"}, t) >= 0 Then
            oDbCtrl.ExecuteNonQuery("update tb_stuTo" & t & " set stuAnswer=? where stuID=? and ksCcID=? and " & t & "ID=?",
                                    Request("ans"), Session("stuID"), Session("ksCcID"), Request("id"))
        End If
    End Sub
End Class
