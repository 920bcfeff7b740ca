' Builds a read-only results page for a student's finished exam session. It works through five
' question types in a fixed order: single choice, multiple choice, true/false, fill-in and
' operation. For each type it queries the student's stored rows and appends two things in step.
' litLeft gets the full question with options, correct answer, the student's answer, full marks
' and points earned. litRight gets a numbered link list with a coloured status box per question.
' Each left item carries an anchor whose name matches the href of its right-side link. The
' counters ti and n and the running total jscore carry across all five sections, and the total
' ends up in litScore.
Imports System.Data
Imports System.Data.OleDb


Partial Class rigAnswer
    Inherits System.Web.UI.Page
    Public jsInfo As String = ""
    ''' <summary>
    ''' stInfo and ksInfo are public fields filled in Page_Load from session values; jsInfo is left
    ''' at its initial empty string by this class.
    ''' </summary>
    Public stInfo As String = ""
    Public ksInfo As String = ""

    ''' <summary>
    ''' Relies on session keys set elsewhere: stuKsNo, stuName, stuID, ksCcID, ksCcName, kcName and
    ''' ksjName.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Response.Redirect with one argument ends the response, so the code below runs only when
        ' a session exam number is present.
        If Session("stuKsNo") = Nothing Then
            Response.Redirect("default.aspx")
        End If

        ' Joins values with underscores, for example stuKsNo 1001 and stuName X give "1001_X";
        ' ksCcID 5 and ksCcName M give "ks5_M".
        stInfo = Session("stuKsNo") & "_" & Session("stuName")
        ksInfo = "ks" & Session("ksCcID") & "_" & Session("ksCcName")

        ' ToString is called directly on each session value, so these keys must be set before the
        ' page loads.
        litKcName.Text = Session("kcName").ToString
        litStuKsNo.Text = Session("stuKsNo").ToString
        litStuName.Text = Session("stuName").ToString
        litKsjName.Text = Session("ksjName").ToString

        ' Index 0 is never used as a section number because ti is incremented before each lookup;
        ' with five sections ti reaches at most 5.
        Dim dx() As String = {"", "一", "二", "三", "四", "五", "六", "七", "八", "九", "十"}
        ' Maps a stored option number to its letter, 1 to A up to 20 to T; index 0 is "", so a
        ' stored 0 shows no letter.
        Dim dx1() As String = {"", "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T"}
        ' True/false codes: 1 means correct and 2 means wrong; dx3 renders the same codes as V and
        ' X marks in the side list.
        Dim dx2() As String = {"", "正确", "错误"}
        Dim dx3() As String = {"", "V", "X"}

        Dim db As New CMyDbCtrl
        Dim dr As DataRow
        Dim dt As DataTable
        Dim mysql As String
        ' n numbers questions continuously across sections, so with three single-choice rows the
        ' first multiple-choice question is number 4.
        Dim n As Integer = 0
        Dim ti As Integer = 0

        Dim i, j As Integer
        Dim temUserAnswer As String
        Dim temRightAnswer As String
        Dim bgColor As String
        ' Sum of every row's points across all sections, written to litScore at the end.
        Dim jscore As Single = 0

        Dim temStr() As String
        Dim tktAnswer As String

        litLeft.Text = ""
        litRight.Text = ""

        '单选题
        mysql = "select * from viw_stuToXzt where stuID=" & Session("stuID") & " and ksCcID=" & Session("ksCcID") & " and isActive=true order by pxu"
        ' Rows are limited to this student and session, active only, ordered by pxu; the other
        ' four sections use the same filter on their own views.
        dt = db.getDataTable(mysql)
        If dt.Rows.Count > 0 Then
            ti += 1
            litLeft.Text += "<div class='tl'>" & dx(ti) & "、单选题</div>"
            litRight.Text += "<h1>" & dx(ti) & "、单选题</h1>"
            Randomize()
            litRight.Text += "<ul>"
            For i = 0 To dt.Rows.Count - 1
                n += 1
                dr = dt.Rows(i)

                litLeft.Text += "<div class='tm'>"
                ' The anchor name "xzt" plus the ID is the target of the "#xzt" link built for the
                ' side list below.
                litLeft.Text += "<div><a name='xzt" & dr("xztID") & "'></a></div>"
                litLeft.Text += "<div class='le'>" & n & ".&nbsp;&nbsp;</div>"
                litLeft.Text += "<div class='ri'>" & dr("xztQuestion") & "</div>"
                ' stuAnswer is an option number used directly as an index into dx1. For example, 3
                ' gives "C" and a green box, and 0 gives "" and a red box, so the colour shows
                ' answered or not, not correct or not.
                temUserAnswer = dx1(dr("stuAnswer"))
                If CInt(dr("stuAnswer")) > 0 Then
                    bgColor = "grnBox"
                Else
                    bgColor = "redBox"
                End If

                litRight.Text += "<li>"
                litRight.Text += "<div id='rXzt" & dr("xztID") & "' class='" & bgColor & "'>" & temUserAnswer & "</div>"
                ' The link text passes the question through CMyFs.ClearHTML and then CMyFs.ChStr
                ' with 20. The multiple-choice section uses 18 instead.
                litRight.Text += "<a href='#xzt" & dr("xztID") & "'>" & n & "." & CMyFs.ChStr(CMyFs.ClearHTML(dr("xztQuestion")), 20) & "</a>"
                litRight.Text += "</li>"

                ' Options are stored joined by "|@|" and lettered by position, so "x|@|y|@|z"
                ' lists A x, B y, C z.
                temStr = Split(dr("xztAnswers").ToString, "|@|")
                litLeft.Text += "<ul>"
                For j = 0 To temStr.Length - 1
                    litLeft.Text += "<li>"
                    litLeft.Text += "<div class='le'>"
                    litLeft.Text += "&nbsp;&nbsp;"
                    litLeft.Text += dx1(j + 1) & " . "
                    litLeft.Text += "</div>"
                    litLeft.Text += "<div class='ri'>" & temStr(j) & "</div>"
                    litLeft.Text += "</li>"
                Next j
                litLeft.Text += "</ul>"

                litLeft.Text += "<div class='rigAns'>"
                ' rigAnswer is an option number mapped through dx1 the same way as the student's
                ' answer.
                litLeft.Text += "&nbsp;&nbsp;&nbsp;&nbsp;正确答案:" & dx1(dr("rigAnswer"))
                litLeft.Text += "&nbsp;&nbsp;&nbsp;&nbsp;你的答案:" & temUserAnswer
                litLeft.Text += "&nbsp;&nbsp;&nbsp;&nbsp;满分:" & CStr(dr("fpoints"))
                litLeft.Text += "&nbsp;&nbsp;&nbsp;&nbsp;得分:" & CStr(dr("points"))
                litLeft.Text += "</div>"
                litLeft.Text += "</div>"

                ' CSng converts the stored points value; every row of every section adds to the
                ' same total.
                jscore += CSng(dr("points"))
            Next i
            litRight.Text += "</ul>"
        End If


        '多选题
        mysql = "select * from viw_stuToDxt where stuID=" & Session("stuID") & " and ksCcID=" & Session("ksCcID") & " and isActive=true order by pxu"
        dt = db.getDataTable(mysql)
        If dt.Rows.Count > 0 Then
            ti += 1
            litLeft.Text += "<div class='tl'>" & dx(ti) & "、多选题</div>"
            litRight.Text += "<h1>" & dx(ti) & "、多选题</h1>"
            Randomize()
            litRight.Text += "<ul>"
            For i = 0 To dt.Rows.Count - 1
                n += 1
                dr = dt.Rows(i)

                litLeft.Text += "<div class='tm'>"
                litLeft.Text += "<div><a name='dxt" & dr("dxtID") & "'></a></div>"
                litLeft.Text += "<div class='le'>" & n & ".&nbsp;&nbsp;</div>"
                litLeft.Text += "<div class='ri'>" & dr("dxtQuestion") & "</div>"
                ' The multiple-choice answer is option numbers joined by "|", such as "1|3". Split
                ' always returns at least one element, so in practice the first number alone
                ' decides the colour, and 0 means unanswered.
                temStr = dr("stuAnswer").ToString.Split("|")
                If temStr.Length > 0 Then
                    If CInt(temStr(0)) > 0 Then
                        bgColor = "grnBox"
                    Else
                        bgColor = "redBox"
                    End If
                Else
                    bgColor = "redBox"
                End If

                temUserAnswer = ""
                For j = 0 To temStr.Length - 1
                    ' Each piece is converted implicitly to an index, so "1|3" builds "A" then
                    ' "AC".
                    temUserAnswer += dx1(temStr(j))
                Next j

                litRight.Text += "<li>"
                litRight.Text += "<div id='rDxt" & dr("dxtID") & "' class='" & bgColor & "'>" & temUserAnswer & "</div>"
                litRight.Text += "<a href='#dxt" & dr("dxtID") & "'>" & n & "." & CMyFs.ChStr(CMyFs.ClearHTML(dr("dxtQuestion")), 18) & "</a>"
                litRight.Text += "</li>"

                ' temStr is reused here, this time for the "|@|"-separated option texts.
                temStr = Split(dr("dxtAnswers").ToString, "|@|")
                litLeft.Text += "<ul>"
                For j = 0 To temStr.Length - 1
                    litLeft.Text += "<li>"
                    litLeft.Text += "<div class='le'>"
                    litLeft.Text += "&nbsp;&nbsp;"
                    litLeft.Text += dx1(j + 1) & " . "
                    litLeft.Text += "</div>"
                    litLeft.Text += "<div class='ri'>" & temStr(j) & "</div>"
                    litLeft.Text += "</li>"
                Next j
                litLeft.Text += "</ul>"

                ' The correct answer uses the same "|" format, so "2|4" renders as "BD".
                temStr = dr("rigAnswer").ToString.Split("|")
                temRightAnswer = ""
                For j = 0 To temStr.Length - 1
                    temRightAnswer += dx1(temStr(j))
                Next j
                litLeft.Text += "<div class='rigAns'>"
                litLeft.Text += "&nbsp;&nbsp;&nbsp;&nbsp;正确答案:" & temRightAnswer
                litLeft.Text += "&nbsp;&nbsp;&nbsp;&nbsp;你的答案:" & temUserAnswer
                litLeft.Text += "&nbsp;&nbsp;&nbsp;&nbsp;满分:" & CStr(dr("fpoints"))
                litLeft.Text += "&nbsp;&nbsp;&nbsp;&nbsp;得分:" & CStr(dr("points"))
                litLeft.Text += "</div>"
                litLeft.Text += "</div>"

                jscore += CSng(dr("points"))
            Next i
            litRight.Text += "</ul>"
        End If

        '判断题
        mysql = "select * from viw_stuToPdt where stuID=" & Session("stuID") & " and ksCcID=" & Session("ksCcID") & " and isActive=true order by pxu"
        dt = db.getDataTable(mysql)
        If dt.Rows.Count > 0 Then
            ti += 1
            litLeft.Text += "<div class='tl'>" & dx(ti) & "、判断题</div>"
            litRight.Text += "<h1>" & dx(ti) & "、判断题</h1>"
            litRight.Text += "<ul>"
            For i = 0 To dt.Rows.Count - 1
                n += 1
                dr = dt.Rows(i)

                temUserAnswer = ""
                tktAnswer = ""
                ' Any code above 0 counts as answered. For example, 1 shows V in the side list and
                ' the "correct" text here. At 0 both strings stay empty and the box is red.
                If CInt(dr("stuAnswer")) > 0 Then
                    bgColor = "grnBox"
                    temUserAnswer = dx3(dr("stuAnswer"))
                    tktAnswer = dx2(dr("stuAnswer"))
                Else
                    bgColor = "redBox"
                End If

                litRight.Text += "<li>"
                litRight.Text += "<div id='rPdt" & dr("pdtID") & "' class='" & bgColor & "'>" & temUserAnswer & "</div>"
                litRight.Text += "<a href='#pdt" & dr("pdtID") & "'>" & n & "." & CMyFs.ChStr(CMyFs.ClearHTML(dr("pdtQuestion")), 20) & "</a>"
                litRight.Text += "</li>"

                litLeft.Text += "<div class='tm'>"
                litLeft.Text += "<div><a name='pdt" & dr("pdtID") & "'></a></div>"
                litLeft.Text += "<div class='le'>" & n & ".&nbsp;&nbsp;</div>"
                litLeft.Text += "<div class='ri'>" & dr("pdtQuestion") & "</div>"

                litLeft.Text += "<div class='rigAns'>"
                ' rigAnswer is a 1 or 2 code indexed straight into dx2.
                litLeft.Text += "&nbsp;&nbsp;&nbsp;&nbsp;正确答案:" & dx2(dr("rigAnswer"))
                litLeft.Text += "&nbsp;&nbsp;&nbsp;&nbsp;你的答案:" & tktAnswer
                litLeft.Text += "&nbsp;&nbsp;&nbsp;&nbsp;满分:" & CStr(dr("fpoints"))
                litLeft.Text += "&nbsp;&nbsp;&nbsp;&nbsp;得分:" & CStr(dr("points"))
                litLeft.Text += "</div>"
                litLeft.Text += "</div>"

                jscore += CSng(dr("points"))
            Next i
            litRight.Text += "</ul>"
        End If

        '填空题
        mysql = "select * from viw_stuToTkt where stuID=" & Session("stuID") & " and ksCcID=" & Session("ksCcID") & " and isActive=true order by pxu"
        dt = db.getDataTable(mysql)
        If dt.Rows.Count > 0 Then
            ti += 1
            litLeft.Text += "<div class='tl'>" & dx(ti) & "、填空题</div>"
            litRight.Text += "<h1>" & dx(ti) & "、填空题</h1>"
            litRight.Text += "<ul>"
            For i = 0 To dt.Rows.Count - 1
                n += 1
                dr = dt.Rows(i)
                ' Any answer that is non-blank after Trim turns the box green; a whitespace-only
                ' answer stays red.
                If dr("stuAnswer").ToString.Trim <> "" Then
                    bgColor = "grnBox"
                Else
                    bgColor = "redBox"
                End If

                litRight.Text += "<li>"
                ' Unlike the other sections, the fill-in status box holds no text, only its colour
                ' class.
                litRight.Text += "<div id='rTkt" & dr("tktID") & "' class='" & bgColor & "'></div>"
                litRight.Text += "<a href='#tkt" & dr("tktID") & "'>" & n & "." & CMyFs.ChStr(CMyFs.ClearHTML(dr("tktQuestion")), 20) & "</a>"
                litRight.Text += "</li>"

                litLeft.Text += "<div class='tm'>"
                litLeft.Text += "<div><a name='tkt" & dr("tktID") & "'></a></div>"
                litLeft.Text += "<div class='le'>" & n & ".&nbsp;&nbsp;</div>"
                litLeft.Text += "<div class='ri'>" & dr("tktQuestion") & "</div>"

                litLeft.Text += "<div class='rigAns'>"
                ' Accepted alternatives are stored joined by "|@|" and shown with " 或者 " between
                ' them, so "a|@|b" displays "a 或者 b".
                litLeft.Text += "&nbsp;&nbsp;&nbsp;&nbsp;正确答案:" & dr("rigAnswer").ToString.Replace("|@|", " 或者 ")
                ' The student's typed text goes through Server.HtmlEncode, so characters such as <
                ' display literally instead of being read as markup.
                litLeft.Text += "&nbsp;&nbsp;&nbsp;&nbsp;你的答案:" & Server.HtmlEncode(dr("stuAnswer").ToString)
                litLeft.Text += "&nbsp;&nbsp;&nbsp;&nbsp;满分:" & CStr(dr("fpoints"))
                litLeft.Text += "&nbsp;&nbsp;&nbsp;&nbsp;得分:" & CStr(dr("points"))
                litLeft.Text += "</div>"
                litLeft.Text += "</div>"

                jscore += CSng(dr("points"))
            Next i
            litRight.Text += "</ul>"
        End If

        '操作题
        mysql = "select * from viw_stuToCzt where stuID=" & Session("stuID") & " and ksCcID=" & Session("ksCcID") & " and isActive=true order by pxu"
        dt = db.getDataTable(mysql)
        If dt.Rows.Count > 0 Then
            ti += 1
            litLeft.Text += "<div class='tl'>" & dx(ti) & "、操作题</div>"
            litRight.Text += "<h1>" & dx(ti) & "、操作题</h1>"
            litRight.Text += "<ul>"
            For i = 0 To dt.Rows.Count - 1
                n += 1
                dr = dt.Rows(i)

                litRight.Text += "<li>"
                ' Operation boxes always start with redBox. The same id, "rCzt" plus the ID, is
                ' passed as the first argument to openCzt in the button built below.
                litRight.Text += "<div id='rCzt" & dr("cztID") & "' class='redBox'></div>"
                litRight.Text += "<a href='#czt" & dr("cztID") & "'>" & n & "." & CMyFs.ChStr(CMyFs.ClearHTML(dr("cztQuestion")), 20) & "</a>"
                litRight.Text += "</li>"

                litLeft.Text += "<div class='tm'>"
                litLeft.Text += "<div><a name='czt" & dr("cztID") & "'></a></div>"
                litLeft.Text += "<div class='le'>" & n & ".&nbsp;&nbsp;</div>"
                litLeft.Text += "<div class='ri'>" & dr("cztQuestion") & "</div>"

                litLeft.Text += "<div class='cls'>"
                ' Chr(34) wraps the onClick value in double quotes because the arguments inside it
                ' are quoted with single quotes.
                litLeft.Text += "<input type='button' id='btnCztRd" & dr("cztID") & "' value='打开题小窗口' onClick=" & Chr(34) & "showCzt('" & dr("cztID") & "')" & Chr(34) & "/>"
                litLeft.Text += "&nbsp;&nbsp;&nbsp;&nbsp;"
                ' The second openCzt argument is the row's cztScPath value, joined into the string
                ' with +.
                litLeft.Text += "<input type='button' id='btnCztDk" & dr("cztID") & "' value='进入题目目录' onClick=" & Chr(34) & "openCzt('rCzt" & dr("cztID") & "','" + dr("cztScPath") + "')" & Chr(34) & "/>"
                litLeft.Text += "</div>"

                litLeft.Text += "<div class='rigAns'>"
                litLeft.Text += "&nbsp;&nbsp;&nbsp;&nbsp;满分:" & CStr(dr("fpoints"))
                litLeft.Text += "&nbsp;&nbsp;&nbsp;&nbsp;得分:" & CStr(dr("points"))
                litLeft.Text += "</div>"
                litLeft.Text += "</div>"

                jscore += CSng(dr("points"))
            Next i
            litRight.Text += "</ul>"
        End If

        ' The Single total is converted implicitly to text. For example, points of 2, 3 and 0
        ' across sections display as 5.
        litScore.Text = jscore
    End Sub
End Class
