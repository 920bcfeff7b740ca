''' <summary>
''' The student's way from confirming to the score.
''' </summary>
<Collection("site")>
Public Class ExamTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test has a fresh browser.
    ''' </summary>
    Private ReadOnly b As New Browser

    Public Sub New()
        Site.ResetDb()
        ' Every test begins logged in as student 20260002, which is stuID 2 in the queries below.
        b.LogIn("20260002", "李四")
    End Sub

    ''' <summary>
    ''' Returns the ids of the type t questions marked active for stuID 2 in session 1, in id order
    ''' and comma-separated, for example "1,3".
    ''' </summary>
    Private Function Drawn(ByVal t As String) As String
        Return Site.Sql("select group_concat(" & t & "ID) from (select " & t & "ID from tb_stuTo" & t & " where stuID=2 and ksCcID=1 and isActive=1 order by " & t & "ID)")
    End Function

    ''' <summary>
    ''' ans goes through Uri.EscapeDataString, so characters such as |, &lt; and spaces arrive
    ''' unchanged.
    ''' </summary>
    Private Sub Save(ByVal t As String, ByVal id As String, ByVal ans As String)
        b.Open("saveAnswer.aspx", "t=" & t & "&id=" & id & "&ans=" & Uri.EscapeDataString(ans))
    End Sub

    <Fact>
    Public Sub ConfirmDrawsThePaperOnce()
        ' The multiple choice and fill-in questions are drawn in paixu order, the others at random.
        Site.Sql("update tb_stuToDxt set paixu=3-dxtID")
        ' Posting the image button's x and y coordinates counts as a click on it.
        b.Submit("ibtnCfm.x=1", "ibtnCfm.y=1")
        Assert.Equal("/wait.aspx", b.Url.AbsolutePath)
        Dim paper = {Drawn("xzt"), Drawn("dxt"), Drawn("pdt"), Drawn("tkt"), Drawn("czt")}
        ' Two of each randomly drawn type are taken; the exact ids are not checked because they
        ' vary.
        Assert.Equal(2, paper(0).Split(","c).Length)
        ' With paixu set to 3-dxtID, question 2 ranks before question 1, so only question 2 is
        ' drawn.
        Assert.Equal("2", paper(1))
        Assert.Equal(2, paper(2).Split(","c).Length)
        Assert.Equal("1", paper(3))
        Assert.Equal("1", paper(4))
        b.Open("confirm.aspx")
        b.Submit("ibtnCfm.x=1", "ibtnCfm.y=1")
        ' Confirming a second time must leave the first draw unchanged.
        Assert.Equal(paper, {Drawn("xzt"), Drawn("dxt"), Drawn("pdt"), Drawn("tkt"), Drawn("czt")})
    End Sub

    <Fact>
    Public Sub WaitShowsTheInstructionsAndStarts()
        b.Submit("ibtnCfm.x=1", "ibtnCfm.y=1")
        ' The instruction text appears with its line breaks shown as <br/>.
        Assert.Contains("1、请核对屏幕上的准考证号和姓名。<br/>2、考试时间到时系统自动交卷。", b.Html)
        b.Submit("ibtnStart.x=1", "ibtnStart.y=1")
        Assert.Equal("/main.aspx", b.Url.AbsolutePath)
    End Sub

    <Fact>
    Public Sub AnswersAreSavedAndShownAgain()
        b.Submit("ibtnCfm.x=1", "ibtnCfm.y=1")
        Dim xzt = Drawn("xzt").Split(","c)(0), pdt = Drawn("pdt").Split(","c)(0)
        Save("xzt", xzt, "2")
        ' A multiple-choice answer stores the chosen options joined by "|".
        Save("dxt", "1", "1|3")
        Save("pdt", pdt, "2")
        ' The text is saved as typed, and main.aspx shows it HTML-encoded inside the textarea.
        Save("tkt", "1", "Ctrl <S>")
        Assert.Equal("2|1|3|2|Ctrl <S>", Site.Sql("select (select stuAnswer from tb_stuToXzt where stuID=2 and ksCcID=1 and xztID=" & xzt &
            ") || '|' || (select stuAnswer from tb_stuToDxt where stuID=2 and ksCcID=1 and dxtID=1) || '|' || (select stuAnswer from tb_stuToPdt where stuID=2 and ksCcID=1 and pdtID=" & pdt &
            ") || '|' || (select stuAnswer from tb_stuToTkt where stuID=2 and ksCcID=1 and tktID=1)"))

        b.Open("main.aspx")
        ' Each saved answer must come back as a checked input on main.aspx.
        Assert.Matches("name='radXzt" & xzt & "' value='2' onclick=""[^""]*"" checked='checked'", b.Html)
        Assert.Matches("id='chkDxt1_\d' value='1' onclick=""[^""]*"" checked='checked'", b.Html)
        Assert.Matches("id='chkDxt1_\d' value='3' onclick=""[^""]*"" checked='checked'", b.Html)
        Assert.DoesNotMatch("id='chkDxt1_\d' value='2' onclick=""[^""]*"" checked='checked'", b.Html)
        Assert.Matches("id='radPdt" & pdt & "_2' [^>]* checked='checked'", b.Html)
        Assert.Contains(">Ctrl &lt;S&gt;</textArea>", b.Html)
        ' The box of the saved multiple-choice question must carry the class grnBox.
        Assert.Contains("<div id='rDxt1' class='grnBox'>", b.Html)
    End Sub

    <Fact>
    Public Sub HandingInFinishesThePaper()
        b.Submit("ibtnCfm.x=1", "ibtnCfm.y=1")
        ' t=finish marks the paper finished and moves on to rigAnswer.aspx.
        b.Open("saveAnswer.aspx?t=finish")
        Assert.Equal("/rigAnswer.aspx", b.Url.AbsolutePath)
        Assert.Equal("1", Site.Sql("select isFinished from tb_ksCcToStu where ksccID=1 and stuID=2"))
        ' Logging in again after handing in gives the message that the paper was already handed
        ' in.
        b.LogIn("20260002", "李四")
        Assert.Contains("您在之前已经交卷完毕", b.Html)
    End Sub

    <Fact>
    Public Sub AnswersPageShowsTheRightAnswersAndTheScore()
        b.Submit("ibtnCfm.x=1", "ibtnCfm.y=1")
        ' One right and one wrong answer of the single choice and true/false questions drawn.
        For Each t In {"xzt", "pdt"}
            Dim ids = Drawn(t).Split(","c)
            Save(t, ids(0), Site.Sql("select rigAnswer from tb_" & t & " where " & t & "ID=" & ids(0)))
            ' 3 - rigAnswer turns a right answer of 1 into 2 and 2 into 1, so the second question
            ' gets a wrong answer.
            Save(t, ids(1), Site.Sql("select 3 - rigAnswer from tb_" & t & " where " & t & "ID=" & ids(1)))
        Next
        Save("dxt", "1", "1|2")
        Save("tkt", "1", "s")
        ' The operation question's points are set directly, since no page here sets them.
        Site.Sql("update tb_stuToCzt set points=7.5 where stuID=2")
        b.Open("rigAnswer.aspx")
        ' 18.5 includes the 7.5 set above and the 4 for the multiple-choice answer shown below.
        Assert.Contains("<b>18.5</b>", b.Html)
        Assert.Contains("正确答案:AB&nbsp;&nbsp;&nbsp;&nbsp;你的答案:AB&nbsp;&nbsp;&nbsp;&nbsp;满分:4&nbsp;&nbsp;&nbsp;&nbsp;得分:4", b.Html)
        ' The right answer of the fill-in question is shown with both of its accepted forms.
        Assert.Contains("正确答案:S 或者 s&nbsp;&nbsp;&nbsp;&nbsp;你的答案:s", b.Html)
    End Sub

    <Fact>
    Public Sub OperationQuestionAndPhotoWindowsShowTheirs()
        Assert.Contains("word1.doc", b.Open("showCzt.aspx?id=1"))
        b.Open("showPhoto.aspx")
        Assert.Contains(">20260002</span>", b.Html)
        Assert.Contains(">李四</span>", b.Html)
        ' A student without a photo gets images/nophoto.jpg.
        Assert.Contains("src=""images/nophoto.jpg""", b.Html)
    End Sub
End Class
