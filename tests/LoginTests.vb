<Collection("site")>
Public Class LoginTests
    <Fact>
    Public Sub EmptyExamNumberIsAskedFor()
        Dim b As New Browser
        b.Open("default.aspx")
        b.Submit("txtStuNo=", "txtStuName=张三", "ibtnLg.x=1", "ibtnLg.y=1")
        Assert.Contains("alert('请填写好准考证号！');", b.Html)
    End Sub
End Class
