Partial Class main
    Inherits System.Web.UI.Page
    Public jsInfo As String = ""
    ''' <summary>
    ''' Public string fields are filled during load and, being public, can be read from inline
    ''' expressions in the page markup; the three time fields all use the month-day-year pattern
    ''' with 24-hour time.
    ''' </summary>
    Public fNowInfo As String = ""
    Public fEndInfo As String = ""
    Public fBegInfo As String = ""
    Public stInfo As String = ""
    ''' <summary>
    ''' Holds JavaScript call text built from the first row of tb_option, not a plain value.
    ''' </summary>
    Public ftpInfo As String = ""
    Public ksInfo As String = ""
    ''' <summary>
    ''' Set to "1" when the operation section has rows and "0" otherwise, so after a load it is
    ''' never left empty.
    ''' </summary>
    Public hasCzt As String = ""

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Page_Load needs the exam number in session; Response.Redirect ends the response by
        ' default, so nothing below runs for a visitor without it.
        If Session("stuKsNo") = Nothing Then
            Response.Redirect("default.aspx")
        End If
        Dim myDb As CMyDbCtrl
        Dim myrow As DataRow
        Dim tmpInt As Integer
        Dim tmpNum As Integer
        Dim tmpQNo As Integer
        Dim tmpStr As String
        Dim tmpStr2 As String
        Dim i As Integer
        Dim isChk As String
        ' Each question is split into a list of option texts and a parallel array holding each
        ' option's original 1-based position, which the two arrays keep through the shuffle.
        Dim anXZTList() As String
        Dim anXZTNum() As Integer
        Dim anXZTRec As Integer
        Dim anXZTSav As String
        Dim anDXTList() As String
        Dim anDXTNum() As Integer
        Dim anDXTRec As Integer
        Dim anDXTSav As String
        Dim anDXTScr() As String
        Dim p As Integer
        ' Indexed by the section counter tmpInt, which starts at 1 for the first non-empty
        ' section; with five sections the counter never passes 5, and slot 0 is never read.
        Dim strNum(10) As String
        ' Option letters follow display position after shuffling, so a question can show at most
        ' twenty labelled options.
        Dim strAbc() As String = {"A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T"}
        Dim dt As DataTable
        Dim j As Integer
        Dim anSco As String
        strNum(0) = ""
        strNum(1) = "一"
        strNum(2) = "二"
        strNum(3) = "三"
        strNum(4) = "四"
        strNum(5) = "五"
        strNum(6) = "六"
        strNum(7) = "七"
        strNum(8) = "八"
        strNum(9) = "九"
        strNum(10) = "十"

        ' fNowInfo comes from the server clock; the end time is the session begin time plus the
        ' session minutes, e.g. a 09:00:00 begin with 90 minutes gives 10:30:00 on the same date.
        fNowInfo = Format(Now(), "MM-dd-yyyy HH:mm:ss")
        fBegInfo = Format(CType(Session("beginTime"), Date), "MM-dd-yyyy HH:mm:ss")
        fEndInfo = Format(CType(Session("beginTime"), Date).AddMinutes(CInt(Session("minutes"))), "MM-dd-yyyy HH:mm:ss")
        ' Both identifiers join session values with an underscore, and the exam one is prefixed
        ' with "ks".
        stInfo = Session("stuKsNo") & "_" & Session("stuName")
        ksInfo = "ks" & Session("ksCcID") & "_" & Session("ksCcName")
        litKcName.Text = Session("kcName").ToString
        litStuKsNo.Text = Session("stuKsNo").ToString
        litStuName.Text = Session("stuName").ToString
        litKsjName.Text = Session("ksjName").ToString

        myDb = New CMyDbCtrl
        ' tb_option must hold at least one row, since only Rows(0) is read.
        dt = myDb.getDataTable("select ftpHost,ftpPort,ftpUid,ftpPwd from tb_option")
        myrow = dt.Rows(0)
        ' Host, user and password are wrapped in single quotes, but the port is not, so it is
        ' emitted as a script number, e.g. setFtpInfo('host',21,'user','pw').
        ftpInfo = "myActObj.setFtpInfo('" & myrow("ftpHost").ToString & "'," & myrow("ftpPort").ToString & ",'" & myrow("ftpUid").ToString & "','" & myrow("ftpPwd").ToString & "')"


        ' tmpQNo numbers questions continuously across every section, while tmpInt counts only
        ' sections that have rows, so an empty section shifts the later headings up by one.
        tmpQNo = 0
        tmpInt = 0
        ' litLeft receives the full question bodies and inputs; litRight receives a navigation
        ' index with one status box and link per question.
        litLeft.Text = ""
        litRight.Text = ""

        ' 单选题
        anSco = ""
        ' Every section queries its view with the same filter on student, exam session and
        ' isActive, ordered by pxu, and sums fpoints with the same filter for the heading.
        dt = myDb.getDataTable("select * from viw_stuToXzt where stuID=" & Session("stuID") & " and ksCcID=" & Session("ksCcID") & " and isActive=true order by pxu")
        ' Appending an empty string turns the scalar sum into text for the section heading.
        anSco = myDb.ExecuteScalar("select sum(fpoints) from viw_stuToXzt where stuID=" & Session("stuID") & " and ksCcID=" & Session("ksCcID") & " and isActive=true") & ""
        If dt.Rows.Count > 0 Then
            tmpInt = tmpInt + 1
            litLeft.Text = litLeft.Text + "<div class='tl'>" & strNum(tmpInt) & "、单选题 (" & dt.Rows.Count & "题，共" & anSco & "分)</div>"
            litRight.Text = litRight.Text + "<h1>" & strNum(tmpInt) & "、单选题</h1>"
            ' Seeds Rnd from the system timer before the option shuffles of this section.
            Randomize()
            litRight.Text = litRight.Text + "<ul>"
            For i = 0 To dt.Rows.Count - 1
                tmpQNo = tmpQNo + 1
                myrow = dt.Rows(i)
                litLeft.Text = litLeft.Text + "<div class='tm'>"
                ' This named anchor is the target of the matching link in the right-hand index.
                litLeft.Text += "<div><a name='xzt" & myrow("xztID") & "'></a></div>"
                litLeft.Text += "<div class='le'>" & tmpQNo & ".&nbsp;&nbsp;(" & myrow("fpoints") & "分)&nbsp;</div>"
                litLeft.Text += "<div class='ri'>" & myrow("xztQuestion") & "</div>"
                ' Options are stored in one field separated by "|@|", e.g. "a|@|b|@|c" gives three
                ' options.
                anXZTList = Split(myrow("xztAnswers").ToString, "|@|")
                ' ReDim to Length makes one more slot than there are options; that last slot stays
                ' 0 and is never visited, because both loops stop at Length-1 and the random index
                ' is below Length.
                ReDim anXZTNum(anXZTList.Length)
                For j = 0 To anXZTList.Length - 1
                    ' Before shuffling each slot holds its original 1-based option number.
                    anXZTNum(j) = j + 1
                Next
                ' Each position is swapped with a random one, moving text and number together;
                ' e.g. [a,b,c] with numbers [1,2,3] may become [c,a,b] with numbers [3,1,2].
                For j = 0 To anXZTList.Length - 1
                    anXZTRec = Int(Rnd() * anXZTList.Length)
                    tmpNum = anXZTNum(j)
                    anXZTNum(j) = anXZTNum(anXZTRec)
                    anXZTNum(anXZTRec) = tmpNum
                    tmpStr = anXZTList(j)
                    anXZTList(j) = anXZTList(anXZTRec)
                    anXZTList(anXZTRec) = tmpStr
                Next

                litLeft.Text = litLeft.Text + "<ul>"
                anXZTSav = ""
                For j = 0 To anXZTList.Length - 1
                    ' stuAnswer stores the original option number, so with [3,1,2] an answer of 1
                    ' checks the second displayed radio and records letter "B"; an answer of 0
                    ' matches nothing, since the visited numbers start at 1.
                    If anXZTNum(j) = CInt(myrow("stuAnswer")) Then
                        isChk = "checked='checked'"
                        anXZTSav = strAbc(j)
                    Else
                        isChk = ""
                    End If
                    litLeft.Text += "<li>"
                    litLeft.Text += "<div class='le'>"
                    ' The radio value carries the original number while the letter passed to
                    ' selXztAnswer is the display letter; the shared name makes the radios of one
                    ' question mutually exclusive.
                    litLeft.Text += "&nbsp;&nbsp;<input type='radio' id='radXzt" & myrow("xztID") & "_" & j & "' name='radXzt" & myrow("xztID") & "' value='" & anXZTNum(j) & "' onclick=" & """" & "selXztAnswer('radXzt" & myrow("xztID") & "_" & j & "','" & strAbc(j) & "','" & myrow("xztID") & "')" & """" & " " & isChk & "/> "
                    litLeft.Text = litLeft.Text + strAbc(j) & " . "
                    litLeft.Text += "</div>"
                    litLeft.Text += "<div class='ri'>" & anXZTList(j) & "</div>"
                    litLeft.Text += "</li>"
                Next
                ' A stored answer above zero marks the index entry green, otherwise red.
                If CInt(myrow("stuAnswer")) > 0 Then
                    tmpStr = "grnBox"
                Else
                    tmpStr = "redBox"
                End If
                litRight.Text += "<li>"
                ' The status box shows the saved display letter, or nothing when unanswered.
                litRight.Text += "<div id='rXzt" & myrow("xztID") & "' class='" & tmpStr & "'>" & anXZTSav & "</div>"
                ' The link points at the question's anchor and shows the running number with the
                ' question text passed through ClearHTML and ChStr.
                litRight.Text += "<a href='#xzt" & myrow("xztID") & "'>" & tmpQNo & "." & CMyFs.ChStr(CMyFs.ClearHTML(CStr(myrow("xztQuestion"))), 20) & "</a>"
                litRight.Text += "</li>"
                litLeft.Text = litLeft.Text + "</ul>"
                litLeft.Text += "</div>"
            Next
            litRight.Text = litRight.Text + "</ul>"
        End If

        ' 多选题
        dt = myDb.getDataTable("select * from viw_stuToDxt where stuID=" & Session("stuID") & " and ksCcID=" & Session("ksCcID") & " and isActive=true order by pxu")
        anSco = myDb.ExecuteScalar("select sum(fpoints) from viw_stuToDxt where stuID=" & Session("stuID") & " and ksCcID=" & Session("ksCcID") & " and isActive=true") & ""
        If dt.Rows.Count > 0 Then
            tmpInt = tmpInt + 1
            litLeft.Text = litLeft.Text + "<div class='tl'>" & strNum(tmpInt) & "、多选题 (" & dt.Rows.Count & "题，共" & anSco & "分)</div>"
            litRight.Text = litRight.Text + "<h1>" & strNum(tmpInt) & "、多选题</h1>"
            ' Reseeds Rnd before this section's shuffles, as for the previous section.
            Randomize()
            litRight.Text = litRight.Text + "<ul>"
            For i = 0 To dt.Rows.Count - 1
                tmpQNo = tmpQNo + 1
                myrow = dt.Rows(i)
                litLeft.Text = litLeft.Text + "<div class='tm'>"
                litLeft.Text += "<div><a name='dxt" & myrow("dxtID") & "'></a></div>"
                litLeft.Text += "<div class='le'>" & tmpQNo & ".&nbsp;&nbsp;(" & myrow("fpoints") & "分)&nbsp;</div>"
                litLeft.Text += "<div class='ri'>" & myrow("dxtQuestion") & "</div>"
                anDXTList = Split(myrow("dxtAnswers").ToString, "|@|")
                ' Same sizing as in the previous section: the extra trailing slot stays 0 and is
                ' never read.
                ReDim anDXTNum(anDXTList.Length)
                For j = 0 To anDXTList.Length - 1
                    anDXTNum(j) = j + 1
                Next
                For j = 0 To anDXTList.Length - 1
                    anDXTRec = Int(Rnd() * anDXTList.Length)
                    tmpNum = anDXTNum(j)
                    anDXTNum(j) = anDXTNum(anDXTRec)
                    anDXTNum(anDXTRec) = tmpNum
                    tmpStr = anDXTList(j)
                    anDXTList(j) = anDXTList(anDXTRec)
                    anDXTList(anDXTRec) = tmpStr
                Next

                litLeft.Text = litLeft.Text + "<ul>"
                anDXTSav = ""
                ' Multiple answers are stored as original numbers separated by "|"; CInt needs
                ' each piece to be numeric, so a value such as "0" or "1|3" is expected.
                anDXTScr = myrow("stuAnswer").ToString.Split("|"c)
                For j = 0 To anDXTList.Length - 1
                    isChk = ""
                    For p = 0 To anDXTScr.Length - 1
                        ' With shuffled numbers [2,3,1] and stored "1|3", positions 1 and 2 match,
                        ' so anDXTSav becomes "BC" in display order; Exit For stops checking once
                        ' one piece matches.
                        If anDXTNum(j) = CInt(anDXTScr(p)) Then
                            isChk = "checked='checked'"
                            anDXTSav += strAbc(j)
                            Exit For
                        End If
                    Next

                    litLeft.Text += "<li>"
                    litLeft.Text += "<div class='le'>"
                    ' Checkboxes carry no name; the onclick passes the id prefix and the option
                    ' count, which together rebuild every checkbox id of the question,
                    ' chkDxt{ID}_0 up to count minus one.
                    litLeft.Text += "&nbsp;&nbsp;<input type='checkbox' id='chkDxt" & myrow("dxtID") & "_" & j & "' value='" & anDXTNum(j) & "' onclick=" & """" & "selDxtAnswer('chkDxt" & myrow("dxtID") & "','" & myrow("dxtID") & "'," & anDXTList.Length & ")" & """" & " " & isChk & "/> "
                    litLeft.Text = litLeft.Text + strAbc(j) & " . "
                    litLeft.Text += "</div>"
                    litLeft.Text += "<div class='ri'>" & anDXTList(j) & "</div>"
                    litLeft.Text += "</li>"
                Next
                ' Status colour depends only on the first stored piece, so "0" stays red and any
                ' positive first number turns green.
                If anDXTScr.Length > 0 Then
                    If CInt(anDXTScr(0)) > 0 Then
                        tmpStr = "grnBox"
                    Else
                        tmpStr = "redBox"
                    End If
                Else
                    tmpStr = "redBox"
                End If
                litRight.Text += "<li>"
                litRight.Text += "<div id='rDxt" & myrow("dxtID") & "' class='" & tmpStr & "'>" & anDXTSav & "</div>"
                litRight.Text += "<a href='#dxt" & myrow("dxtID") & "'>" & tmpQNo & "." & CMyFs.ChStr(CMyFs.ClearHTML(CStr(myrow("dxtQuestion"))), 18) & "</a>"
                litRight.Text += "</li>"
                litLeft.Text = litLeft.Text + "</ul>"
                litLeft.Text += "</div>"
            Next
            litRight.Text = litRight.Text + "</ul>"
        End If

        ' 判断题
        dt = myDb.getDataTable("select * from viw_stuToPdt where stuID=" & Session("stuID") & " and ksCcID=" & Session("ksCcID") & " and isActive=true order by pxu")
        anSco = myDb.ExecuteScalar("select sum(fpoints) from viw_stuToPdt where stuID=" & Session("stuID") & " and ksCcID=" & Session("ksCcID") & " and isActive=true") & ""
        If dt.Rows.Count > 0 Then
            tmpInt = tmpInt + 1
            litLeft.Text = litLeft.Text + "<div class='tl'>" & strNum(tmpInt) & "、判断题 (" & dt.Rows.Count & "题，共" & anSco & "分)</div>"
            litRight.Text = litRight.Text + "<h1>" & strNum(tmpInt) & "、判断题</h1>"
            litRight.Text = litRight.Text + "<ul>"
            For i = 0 To dt.Rows.Count - 1
                tmpQNo = tmpQNo + 1
                myrow = dt.Rows(i)
                ' anSco is reused here as the V or X mark in the status box, after the section
                ' heading has already used it for the point total.
                anSco = ""
                isChk = ""
                tmpStr2 = ""
                ' Code 1 means true and checks the first radio, code 2 means false and checks the
                ' second; any other positive code shows green with no mark and no radio checked.
                If CInt(myrow("stuAnswer")) > 0 Then
                    tmpStr = "grnBox"
                    If CInt(myrow("stuAnswer")) = 1 Then
                        anSco = "V"
                        isChk = "checked='checked'"
                    End If
                    If CInt(myrow("stuAnswer")) = 2 Then
                        anSco = "X"
                        tmpStr2 = "checked='checked'"
                    End If
                Else
                    tmpStr = "redBox"
                End If
                litRight.Text += "<li>"
                litRight.Text += "<div id='rPdt" & myrow("pdtID") & "' class='" & tmpStr & "'>" & anSco & "</div>"
                litRight.Text += "<a href='#pdt" & myrow("pdtID") & "'>" & tmpQNo & "." & CMyFs.ChStr(CMyFs.ClearHTML(CStr(myrow("pdtQuestion"))), 20) & "</a>"
                litRight.Text += "</li>"
                litLeft.Text = litLeft.Text + "<div class='tm'>"
                litLeft.Text += "<div><a name='pdt" & myrow("pdtID") & "'></a></div>"
                litLeft.Text += "<div class='le'>" & tmpQNo & ".&nbsp;&nbsp;(" & myrow("fpoints") & "分)&nbsp;</div>"
                litLeft.Text += "<div class='ri'>" & myrow("pdtQuestion") & "</div>"
                litLeft.Text = litLeft.Text + "<ul class='cls'>"
                litLeft.Text += "<li>"
                ' The radio values 1 and 2 match the stored codes, and the mark passed to
                ' selPdtAnswer matches the one shown in the status box.
                litLeft.Text += "&nbsp;&nbsp;<input type='radio' id='radPdt" & myrow("pdtID") & "_1' name='radPdt" & myrow("pdtID") & "' value='1' onclick=" & """" & "selPdtAnswer('radPdt" & myrow("pdtID") & "_1','V','" & myrow("pdtID") & "')" & """" & " " & isChk & "/> 正确"
                litLeft.Text += "</li>"
                litLeft.Text += "<li>"
                litLeft.Text += "&nbsp;&nbsp;<input type='radio' id='radPdt" & myrow("pdtID") & "_2' name='radPdt" & myrow("pdtID") & "' value='2' onclick=" & """" & "selPdtAnswer('radPdt" & myrow("pdtID") & "_2','X','" & myrow("pdtID") & "')" & """" & " " & tmpStr2 & "/> 错误"
                litLeft.Text += "</li>"
                litLeft.Text = litLeft.Text + "</ul>"
                litLeft.Text += "</div>"
            Next
            litRight.Text = litRight.Text + "</ul>"
        End If

        ' 填空题
        dt = myDb.getDataTable("select * from viw_stuToTkt where stuID=" & Session("stuID") & " and ksCcID=" & Session("ksCcID") & " and isActive=true order by pxu")
        anSco = myDb.ExecuteScalar("select sum(fpoints) from viw_stuToTkt where stuID=" & Session("stuID") & " and ksCcID=" & Session("ksCcID") & " and isActive=true") & ""
        If dt.Rows.Count > 0 Then
            tmpInt = tmpInt + 1
            litLeft.Text = litLeft.Text + "<div class='tl'>" & strNum(tmpInt) & "、填空题 (" & dt.Rows.Count & "题，共" & anSco & "分)</div>"
            litRight.Text = litRight.Text + "<h1>" & strNum(tmpInt) & "、填空题</h1>"
            litRight.Text = litRight.Text + "<ul>"
            For i = 0 To dt.Rows.Count - 1
                tmpQNo = tmpQNo + 1
                myrow = dt.Rows(i)
                ' Trimming means an answer of only spaces still counts as unanswered and shows
                ' red.
                If myrow("stuAnswer").ToString.Trim <> "" Then
                    tmpStr = "grnBox"
                Else
                    tmpStr = "redBox"
                End If
                litRight.Text += "<li>"
                litRight.Text += "<div id='rTkt" & myrow("tktID") & "' class='" & tmpStr & "'></div>"
                litRight.Text += "<a href='#tkt" & myrow("tktID") & "'>" & tmpQNo & "." & CMyFs.ChStr(CMyFs.ClearHTML(CStr(myrow("tktQuestion"))), 20) & "</a>"
                litRight.Text += "</li>"
                litLeft.Text = litLeft.Text + "<div class='tm'>"
                litLeft.Text += "<div><a name='tkt" & myrow("tktID") & "'></a></div>"
                litLeft.Text += "<div class='le'>" & tmpQNo & ".&nbsp;&nbsp;(" & myrow("fpoints") & "分)&nbsp;</div>"
                litLeft.Text += "<div class='ri'>" & myrow("tktQuestion") & "</div>"
                litLeft.Text = litLeft.Text + "<div class='cls'>"
                ' The stored answer is HTML-encoded so characters such as < or & show literally
                ' inside the textarea; the blur handler receives the textarea id and the question
                ' ID.
                litLeft.Text += "&nbsp;&nbsp;<textArea rows='2' cols='80' id='txtTkt" & myrow("tktID") & "' onblur=" & """" & "selTktAnswer('txtTkt" & myrow("tktID") & "','" & myrow("tktID") & "')" & """" & ">" & Server.HtmlEncode(myrow("stuAnswer").ToString) & "</textArea>"
                litLeft.Text += "</div>"
                litLeft.Text += "</div>"
            Next
            litRight.Text = litRight.Text + "</ul>"
        End If


        '操作题
        dt = myDb.getDataTable("select * from viw_stuToCzt where stuID=" & Session("stuID") & " and ksCcID=" & Session("ksCcID") & " and isActive=true order by pxu")
        anSco = myDb.ExecuteScalar("select sum(fpoints) from viw_stuToCzt where stuID=" & Session("stuID") & " and ksCcID=" & Session("ksCcID") & " and isActive=true") & ""
        If dt.Rows.Count > 0 Then
            ' hasCzt records whether this section exists, for use outside the literal controls.
            hasCzt = "1"
            tmpInt = tmpInt + 1
            litLeft.Text = litLeft.Text + "<div class='tl'>" & strNum(tmpInt) & "、操作题 (" & dt.Rows.Count & "题，共" & anSco & "分)</div>"
            litRight.Text = litRight.Text + "<h1>" & strNum(tmpInt) & "、操作题</h1>"
            litRight.Text = litRight.Text + "<ul>"
            For i = 0 To dt.Rows.Count - 1
                tmpQNo = tmpQNo + 1
                myrow = dt.Rows(i)
                litRight.Text += "<li>"
                ' Operation questions always start with a red box, since no stored answer is read
                ' for them here.
                litRight.Text += "<div id='rCzt" & myrow("cztID") & "' class='redBox'></div>"
                litRight.Text += "<a href='#czt" & myrow("cztID") & "'>" & tmpQNo & "." & CMyFs.ChStr(CMyFs.ClearHTML(CStr(myrow("cztQuestion"))), 20) & "</a>"
                litRight.Text += "</li>"
                litLeft.Text = litLeft.Text + "<div class='tm'>"
                litLeft.Text += "<div><a name='czt" & myrow("cztID") & "'></a></div>"
                litLeft.Text += "<div class='le'>" & tmpQNo & ".&nbsp;&nbsp;(" & myrow("fpoints") & "分)&nbsp;</div>"
                litLeft.Text += "<div class='ri'>" & myrow("cztQuestion") & "</div>"
                litLeft.Text += "<div class='cls'>"
                ' Both the re-download and the enter buttons pass the status box id together with
                ' the cztScPath value of the row.
                litLeft.Text += "&nbsp;&nbsp;<input type='button' id='btnCztRd" & myrow("cztID") & "' value='重新下载题目' onClick=" & """" & "downCzt('rCzt" & myrow("cztID") & "','" + myrow("cztScPath") + "')" & """" & "/>"
                litLeft.Text += "&nbsp;&nbsp;&nbsp;&nbsp;"
                ' This button only passes the question ID to showCzt.
                litLeft.Text += "<input type='button' id='btnCztRd" & myrow("cztID") & "' value='打开题小窗口' onClick=" & """" & "showCzt('" & myrow("cztID") & "')" & """" & "/>"
                litLeft.Text += "&nbsp;&nbsp;&nbsp;&nbsp;"
                litLeft.Text += "<input type='button' id='btnCztDk" & myrow("cztID") & "' value='进入题目操作' onClick=" & """" & "openCzt('rCzt" & myrow("cztID") & "','" + myrow("cztScPath") + "')" & """" & "/>"
                litLeft.Text += "</div>"
                litLeft.Text += "</div>"
            Next
            litRight.Text = litRight.Text + "</ul>"
        Else
            hasCzt = "0"
        End If
    End Sub
End Class
