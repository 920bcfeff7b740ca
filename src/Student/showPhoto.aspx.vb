Partial Class showPhoto
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Shows the photo URL, exam number and name that the login page stored in Session.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        imgStu.ImageUrl = Session("stuPhoto")
        labStuNo.Text = Session("stuKsNo")
        labStuName.Text = Session("stuName")
    End Sub
End Class
