Imports System.Data.OleDb
Partial Class showCzt
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Puts the cztQuestion text for the numeric id query parameter into lit1; a non-numeric id
    ''' leaves lit1 as it was.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If IsNumeric(Request.QueryString("id")) Then
            Dim oDbCtrl As New CMyDbCtrl
            lit1.Text = oDbCtrl.ExecuteScalar("select cztQuestion from tb_czt where cztID=" & Request.QueryString("id")) & ""
        End If
    End Sub
End Class
