''' <summary>
''' Drives the student login page through a Browser against the shared site and checks both the page
''' it lands on and the rows written to tb_ksCcToStu. The constructor rebuilds the database, and
''' xUnit makes a new instance for each test, so changes made by one test don't reach the next.
''' Tests set isFinished, lockIP, isAutoBindIP or isActive with SQL before logging in, which steers
''' each login into a different branch.
''' </summary>
<Collection("site")>
Public Class LoginTests
    Public Sub New()
        Site.ResetDb()
    End Sub

    <Fact>
    Public Sub EmptyExamNumberIsAskedFor()
        Dim b As New Browser
        b.Open("default.aspx")
        ' The ibtnLg.x and ibtnLg.y coordinates make the post count as a click on the image
        ' button.
        b.Submit("txtStuNo=", "txtStuName=张三", "ibtnLg.x=1", "ibtnLg.y=1")
        Assert.Contains("alert('请填写好准考证号！');", b.Html)
    End Sub

    <Fact>
    Public Sub KnownStudentGoesOnToConfirm()
        Dim b As New Browser
        b.LogIn("20260002", "李四")
        Assert.Equal("/confirm.aspx", b.Url.AbsolutePath)
        Assert.Contains(">李四</span>", b.Html)
        ' sqlite3 joins columns with "|". Here loginIP and loginHost are set, lockIP stays empty,
        ' and pc1 comes from the hidCName field that LogIn posts.
        Assert.Equal("127.0.0.1|pc1|", Site.Sql("select loginIP, loginHost, lockIP from tb_ksCcToStu where ksccID=1 and stuID=2"))
    End Sub

    <Fact>
    Public Sub LoginRefusesUnknownFinishedAndLockedElsewhere()
        Dim b As New Browser
        b.LogIn("20260009", "李四")
        Assert.Contains("alert('输入的准考号码错误或该考生没有参加本次考试，请重新输入！');", b.Html)
        Site.Sql("update tb_ksCcToStu set isFinished=1 where stuID=2")
        b.LogIn("20260002", "李四")
        Assert.Contains("alert('对不起，您在之前已经交卷完毕，不能再进入试卷！');", b.Html)
        Site.Sql("update tb_ksCcToStu set isFinished=0, lockIP='127.0.0.2' where stuID=2")
        b.LogIn("20260002", "李四")
        Assert.Contains("请到IP为127.0.0.2的机器登录", b.Html)
        Assert.Equal("/default.aspx", b.Url.AbsolutePath)
    End Sub

    <Fact>
    Public Sub AutoBindLocksTheStudentToTheAddress()
        Site.Sql("update tb_option set isAutoBindIP=1")
        Dim b As New Browser
        b.LogIn("20260002", "李四")
        Assert.Equal("127.0.0.1", Site.Sql("select lockIP from tb_ksCcToStu where ksccID=1 and stuID=2"))
        ' The second login is from the address just locked, so it passes.
        b.LogIn("20260002", "李四")
        Assert.Equal("/confirm.aspx", b.Url.AbsolutePath)
    End Sub

    <Fact>
    Public Sub StudentOfTwoOpenSessionsSitsTheOneChosen()
        Site.Sql("update tb_kscc set isActive=1 where ksccID=2")
        Dim b As New Browser
        b.LogIn("20260001", "张三")
        Assert.Equal("/selKscc.aspx", b.Url.AbsolutePath)
        b.Submit("DropDownList1=2", "ibtnCfm.x=1", "ibtnCfm.y=1")
        ' Logs in again on the page the choice led to, keeping its query string.
        b.LogIn("20260001", "张三", b.Url.PathAndQuery)
        b.Submit("ibtnCfm.x=1", "ibtnCfm.y=1")
        Assert.Equal("/wait.aspx", b.Url.AbsolutePath)
        ' "|" means both columns are empty for session 1, so the login was recorded only for
        ' session 2.
        Assert.Equal("|", Site.Sql("select loginHost, lockIP from tb_ksCcToStu where ksccID=1 and stuID=1"))
        Assert.Equal("pc1", Site.Sql("select loginHost from tb_ksCcToStu where ksccID=2 and stuID=1"))
        Assert.Equal("2", Site.Sql("select group_concat(distinct ksCcID) from tb_stuToXzt where stuID=1 and isActive=1"))
    End Sub
End Class
