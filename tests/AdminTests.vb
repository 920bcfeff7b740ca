Imports System.Text.RegularExpressions

''' <summary>
''' The "site" collection keeps these tests from running in parallel with the other site classes,
''' which reset and share the same database.
''' </summary>
<Collection("site")>
Public Class AdminTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test has its own browser and its own
    ''' cookies.
    ''' </summary>
    Private ReadOnly b As New Browser

    Public Sub New()
        ' Runs before every test, so each test starts from the seeded data.
        Site.ResetDb()
    End Sub

    <Fact>
    Public Sub LoginNeedsTheCodeAndThePassword()
        ' Opening a protected page while logged out must land on login.aspx.
        b.Open("/admin_bc/ksMeg/ksccList.aspx")
        Assert.Equal("/admin_bc/login.aspx", b.Url.AbsolutePath)
        ' An empty password gives "管理员密码" followed by checkString's "不能为空！".
        b.AdminLogIn("")
        Assert.Contains("alert('管理员密码不能为空！');", b.Html)
        ' wrongCode submits a code that differs from the one the picture page stored in the
        ' session.
        b.AdminLogIn("admin", wrongCode:=True)
        Assert.Contains("alert('验证码错误!');", b.Html)
        b.AdminLogIn("nimda")
        Assert.Contains("alert('输入的管理密码错误!');", b.Html)
        b.AdminLogIn("admin")
        Assert.Equal("/admin_bc/default.aspx", b.Url.AbsolutePath)
        ' The relative path resolves against default.aspx, so it reaches /admin_bc/ksMeg/.
        Assert.Contains("期末考试第二场", b.Open("ksMeg/ksccList.aspx"))
        ' A session that was never shown a picture code has none to match.
        Dim noCode As New Browser
        ' This browser never loads the picture page, so Session("checkcodes") is never set, and an
        ' empty typed code must still be refused.
        noCode.Open("/admin_bc/login.aspx")
        noCode.Submit("txtAdminPwd=admin", "txtCheckcodes=", "Button1=登录")
        Assert.Contains("alert('验证码错误!');", noCode.Html)
    End Sub

    <Fact>
    Public Sub LoginCookieOutlivesTheSessionWithoutThePassword()
        ' The password is changed directly in the database, so the login must read it from
        ' tb_option.
        Site.Sql("update tb_option set webLoginPwd='pw42'")
        b.AdminLogIn("pw42")
        Dim cookie = b.Cookies.GetCookies(New Uri(Site.Base))("adminInfo")
        ' The cookie must not carry the password itself.
        Assert.DoesNotContain("pw42", cookie.Value)
        Dim later As New Browser
        later.Cookies.Add(cookie)
        ' A fresh browser that has only the cookie and no session still reaches the list.
        Assert.Contains("期末考试第二场", later.Open("/admin_bc/ksMeg/ksccList.aspx"))
        Dim forged As New Browser
        ' A hand-made cookie with the same field names but not issued by a login must be sent back
        ' to login.aspx.
        forged.Cookies.Add(New Cookie("adminInfo", "adminName=a&adminID=1&adminPwd=b", "/", "127.0.0.1"))
        forged.Open("/admin_bc/ksMeg/ksccList.aspx")
        Assert.Equal("/admin_bc/login.aspx", forged.Url.AbsolutePath)
    End Sub

    <Fact>
    Public Sub SessionListPagesAndOpensTheSessionOfTheRow()
        ' Adds ten sessions named 补考1 to 补考10 with isActive 0, using a recursive SQLite query run
        ' directly through Site.Sql.
        Site.Sql("with recursive n(i) as (select 1 union all select i + 1 from n where i < 10) insert into tb_kscc (ksccName, ksjID, beginTime, minutes, isActive) select '补考' || i, 1, datetime('2027-01-01', '+' || i || ' day'), 60, 0 from n")
        b.AdminLogIn("admin")
        b.Open("ksMeg/ksccList.aspx")
        ' 12 is the two seeded sessions plus the ten added ones.
        Assert.Contains("总记录<font color=green>12</font>条", b.Html)
        ' The list is paged, so the tenth added session is not on the first page.
        Assert.DoesNotContain("补考10", b.Html)
        ' The pager's generated control name is taken from the page's HTML and posted back to
        ' reach the next page.
        b.PostBack(Regex.Match(b.Html, "GridView1\$\w+\$next").Value, "")
        Assert.Contains("补考10", b.Html)
        Assert.DoesNotContain("期末考试第一场", b.Html)
        b.PostBack("GridView1", "Delete$0")
        ' Only 补考9 now has isActive 1 among the added rows. So the Delete command on row 0 of this
        ' page changed that row's flag instead of removing the row.
        Assert.Equal("补考9", Site.Sql("select group_concat(ksccName) from tb_kscc where isActive=1 and ksccID > 2"))
    End Sub

    <Fact>
    Public Sub SessionTimeIsChanged()
        b.AdminLogIn("admin")
        b.Open("ksMeg/ksccList.aspx")
        ' Edit on the second row opens kscc.aspx for session 2.
        b.PostBack("GridView1", "Edit$1")
        Assert.Equal("/admin_bc/ksMeg/kscc.aspx?id=2", b.Url.PathAndQuery)
        Assert.Contains("value=""期末考试第二场""", b.Html)
        b.Submit("txtBeginTime=2027/1/5 9:30:00", "txtMinutes=120", "Button1=保存")
        Assert.Contains("alert('修改场次信息成功！');", b.Html)
        ' Site.Sql returns a row's columns joined by "|". Here they are the stored start time and
        ' the minutes.
        Assert.Equal("2027-01-05 09:30:00|120", Site.Sql("select beginTime, minutes from tb_kscc where ksccID=2"))
        ' A non-numeric id must end on error.aspx.
        b.Open("kscc.aspx?id=x")
        Assert.Equal("/admin_bc/lib/error.aspx", b.Url.AbsolutePath)
    End Sub

    <Fact>
    Public Sub SettingsAreSaved()
        b.AdminLogIn("admin")
        b.Open("ksMeg/setup.aspx")
        ' The form is filled from tb_option on the first load.
        Assert.Contains("value=""127.0.0.1""", b.Html)
        b.Submit("txtFtpIP=localhost", "txtFtpPort=2121", "txtFtpUid=u2", "txtFtpPwd=p2", "txtWebLoginPwd=admin2", "chkBindIP=on", "txtKssm=新说明", "Button1=保存")
        Assert.Contains("alert('修改设置信息成功！');", b.Html)
        ' The check box posted as "on" is stored as 1.
        Assert.Equal("localhost|2121|u2|p2|新说明|admin2|1", Site.Sql("select ftpHost, ftpPort, ftpUid, ftpPwd, kssm, webLoginPwd, isAutoBindIP from tb_option"))
    End Sub

    <Fact>
    Public Sub StudentListLetsAStudentSitAgainAndFreesTheAddress()
        ' Marks students 1 and 3 as finished and locks both to one address.
        Site.Sql("update tb_ksCcToStu set isFinished=1, lockIP='127.0.0.2' where stuID in (1, 3)")
        b.AdminLogIn("admin")
        b.Open("ksMeg/stuList.aspx")
        ' Choosing session 2 in the drop-down list posts back and lists that session's students.
        b.PostBack("drpKscc", "", "drpKscc=2")
        Assert.Contains("王五", b.Html)
        Assert.DoesNotContain("李四", b.Html)
        ' The grid's order is not fixed here, so the index of student 3's row is worked out from
        ' where the names appear.
        Dim row = If(b.Html.IndexOf("王五") < b.Html.IndexOf("张三"), "0", "1")
        b.PostBack("GridView1", "Delete$" & row, "drpKscc=2")
        ' Delete clears isFinished but keeps the locked address.
        Assert.Equal("0|127.0.0.2", Site.Sql("select isFinished, lockIP from tb_ksCcToStu where ksccID=2 and stuID=3"))
        b.PostBack("GridView1", "Edit$" & row, "drpKscc=2")
        ' Edit then clears the address. Student 1's row must stay as it was set above.
        Assert.Equal("0|", Site.Sql("select isFinished, lockIP from tb_ksCcToStu where ksccID=2 and stuID=3"))
        Assert.Equal("1|127.0.0.2", Site.Sql("select isFinished, lockIP from tb_ksCcToStu where ksccID=2 and stuID=1"))
    End Sub

    <Fact>
    Public Sub ExitEndsTheLogin()
        b.AdminLogIn("admin")
        Assert.Contains("退出登陆成功", b.Open("lib/exit.aspx"))
        ' From lib/exit.aspx, "../ksMeg" resolves to /admin_bc/ksMeg/setup.aspx.
        b.Open("../ksMeg/setup.aspx")
        Assert.Equal("/admin_bc/login.aspx", b.Url.AbsolutePath)
    End Sub
End Class
