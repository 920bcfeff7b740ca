Imports System.Data

Partial Class confirm
    Inherits System.Web.UI.Page

    Public jsInfo As String = ""
    Public ftpInfo As String = ""
    Public scInfo As String = ""
    Public stInfo As String = ""

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Response.Redirect ends the request by default, so nothing below runs without this
        ' session value; under VB's late-bound comparison an empty string also equals Nothing and
        ' redirects too.
        If Session("stuKsNo") = Nothing Then Response.Redirect("default.aspx")

        ' Each request builds its own CMyDbCtrl; the click handlers below create another rather
        ' than sharing this one.
        Dim dbCtrl As CMyDbCtrl = New CMyDbCtrl
        Dim dt As DataTable

        dt = dbCtrl.getDataTable("select ftpHost,ftpPort,ftpUid,ftpPwd from tb_option")
        ' Only the first tb_option row is read, and an empty table makes Rows(0) throw.
        With dt.Rows(0)
            ' Builds a script call as text: host, user and password are wrapped in single quotes
            ' while the port is left bare so it reads as a number, e.g. host h, port 21, user u,
            ' password p gives myActObj.setFtpInfo('h',21,'u','p').
            ftpInfo = "myActObj.setFtpInfo('" & .Item("ftpHost").ToString & "'," & .Item("ftpPort").ToString & ",'" & .Item("ftpUid").ToString & "','" & .Item("ftpPwd").ToString & "')"
        End With


        ' Session("ksjID") is concatenated straight into the SQL, so it must hold a plain number.
        dt = dbCtrl.getDataTable("select * from viw_ksjToCzt" & " where ksjID=" & Session("ksjID").ToString)
        Dim ii As Integer
        ' Joins every cztScPath of the ksjID with "|" and no trailing separator: rows a, b, c give
        ' "a|b|c", one row gives just "a", and no rows leave scInfo empty.
        For ii = 0 To dt.Rows.Count - 1
            scInfo &= dt.Rows(ii).Item("cztScPath").ToString
            If ii < dt.Rows.Count - 1 Then scInfo &= "|"
        Next
        ' Yields exam number and name joined by an underscore, such as "1001_X" for number 1001
        ' and name X.
        stInfo = Session("stuKsNo") & "_" & Session("stuName")


        labKsKm.Text = Session("kcName")


        labStuKsNo.Text = Session("stuKsNo")
        labStuName.Text = Session("stuName")
        imgPhoto.ImageUrl = Session("stuPhoto")


        Dim dateBegin As Date = Session("beginTime")
        ' The end time is derived from the start plus the session's minute count, e.g. 09:00 plus
        ' 90 minutes gives 10:30.
        Dim dateEnd As Date = dateBegin.AddMinutes(Session("minutes"))
        ' Only hours and minutes are shown, so an exam crossing midnight reads like 23:30 至 00:30.
        labKsTime.Text = Format(dateBegin, "HH:mm") & " 至 " & Format(dateEnd, "HH:mm")
    End Sub

    Protected Sub ibtnRef_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ibtnRef.Click
        Response.Redirect("default.aspx")
    End Sub

    ''' <summary>
    ''' Runs the same draw for five tables in a fixed order (tb_stuToXzt, Dxt, Pdt, Tkt, Czt) and
    ''' then sends the student to wait.aspx.
    ''' </summary>
    Protected Sub ibtnCfm_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ibtnCfm.Click
        Dim dbCtrl As CMyDbCtrl = New CMyDbCtrl
        Dim dtXzt As DataTable
        Dim cntProb, iX As Integer
        Dim isRndXzt As Boolean
        Dim alert, sql As String

        ' The draw happens only while the student has no active rows for this ksCcID, so clicking
        ' confirm again keeps the first selection instead of drawing a new one.
        If dbCtrl.ExecuteScalar("select count(*) from tb_stuToXzt where stuID=" & Session("stuID") & " and ksCcID=" & Session("ksCcID") & " and isActive=true") = 0 Then
            ' The count and the random flag come from the tb_ksj row for the session's ksjID; no
            ' row makes Rows(0) throw.
            dtXzt = dbCtrl.getDataTable("select xztCount,xztIsRnd from tb_ksj where ksjID=" & Session("ksjID"))
            isRndXzt = dtXzt.Rows(0).Item("xztIsRnd")
            cntProb = dtXzt.Rows(0).Item("xztCount")

            If isRndXzt Then
                ' Orders each row by the last two characters of a value built from rnd reseeded
                ' with timer and the row's xztID, so top N takes a shuffled subset; xztID settles
                ' ties.
                sql = "select top " & cntProb & " * from tb_stuToXzt where stuID=" & Session("stuID") & " and ksCcID=" & Session("ksCcID") & " order by right(cstr(rnd(-int(rnd(-timer())*100+xztID)))*1000*Now(),2),xztID"
            Else
                ' Without the random flag the same N rows are always chosen, in paixu order with
                ' xztID as tie-break.
                sql = "select top " & cntProb & " * from tb_stuToXzt where stuID=" & Session("stuID") & " and ksCcID=" & Session("ksCcID") & " order by paixu,xztID"
            End If

            dtXzt = dbCtrl.getDataTable(sql)
            For iX = 0 To dtXzt.Rows.Count - 1
                ' Only the selected rows are marked active; the student's other rows for this
                ' ksCcID stay as they were.
                dtXzt.Rows(iX).Item("isActive") = True
            Next
            alert = ""
            ' Writes the changed rows back to tb_stuToXzt through the table's name.
            dbCtrl.update(dtXzt, "tb_stuToXzt", alert)
        End If

        ' Same draw as above, using the Dxt count and flag and the tb_stuToDxt table.
        If dbCtrl.ExecuteScalar("select count(*) from tb_stuToDxt where stuID=" & Session("stuID") & " and ksCcID=" & Session("ksCcID") & " and isActive=true") = 0 Then
            dtXzt = dbCtrl.getDataTable("select DxtCount,DxtIsRnd from tb_ksj where ksjID=" & Session("ksjID"))
            isRndXzt = dtXzt.Rows(0).Item("DxtIsRnd")
            cntProb = dtXzt.Rows(0).Item("DxtCount")

            If isRndXzt Then
                sql = "select top " & cntProb & " * from tb_stuToDxt where stuID=" & Session("stuID") & " and ksCcID=" & Session("ksCcID") & " order by right(cstr(rnd(-int(rnd(-timer())*100+DxtID)))*1000*Now(),2),DxtID"
            Else
                sql = "select top " & cntProb & " * from tb_stuToDxt where stuID=" & Session("stuID") & " and ksCcID=" & Session("ksCcID") & " order by paixu,DxtID"
            End If

            dtXzt = dbCtrl.getDataTable(sql)
            For iX = 0 To dtXzt.Rows.Count - 1
                dtXzt.Rows(iX).Item("isActive") = True
            Next
            alert = ""
            dbCtrl.update(dtXzt, "tb_stuToDxt", alert)
        End If

        ' Same draw for tb_stuToPdt, with PdtCount and PdtIsRnd.
        If dbCtrl.ExecuteScalar("select count(*) from tb_stuToPdt where stuID=" & Session("stuID") & " and ksCcID=" & Session("ksCcID") & " and isActive=true") = 0 Then
            dtXzt = dbCtrl.getDataTable("select PdtCount,PdtIsRnd from tb_ksj where ksjID=" & Session("ksjID"))
            isRndXzt = dtXzt.Rows(0).Item("PdtIsRnd")
            cntProb = dtXzt.Rows(0).Item("PdtCount")

            If isRndXzt Then
                sql = "select top " & cntProb & " * from tb_stuToPdt where stuID=" & Session("stuID") & " and ksCcID=" & Session("ksCcID") & " order by right(cstr(rnd(-int(rnd(-timer())*100+PdtID)))*1000*Now(),2),PdtID"
            Else
                sql = "select top " & cntProb & " * from tb_stuToPdt where stuID=" & Session("stuID") & " and ksCcID=" & Session("ksCcID") & " order by paixu,PdtID"
            End If

            dtXzt = dbCtrl.getDataTable(sql)
            For iX = 0 To dtXzt.Rows.Count - 1
                dtXzt.Rows(iX).Item("isActive") = True
            Next
            alert = ""
            dbCtrl.update(dtXzt, "tb_stuToPdt", alert)
        End If

        ' Same draw for tb_stuToTkt, with TktCount and TktIsRnd.
        If dbCtrl.ExecuteScalar("select count(*) from tb_stuToTkt where stuID=" & Session("stuID") & " and ksCcID=" & Session("ksCcID") & " and isActive=true") = 0 Then
            dtXzt = dbCtrl.getDataTable("select TktCount,TktIsRnd from tb_ksj where ksjID=" & Session("ksjID"))
            isRndXzt = dtXzt.Rows(0).Item("TktIsRnd")
            cntProb = dtXzt.Rows(0).Item("TktCount")

            If isRndXzt Then
                sql = "select top " & cntProb & " * from tb_stuToTkt where stuID=" & Session("stuID") & " and ksCcID=" & Session("ksCcID") & " order by right(cstr(rnd(-int(rnd(-timer())*100+TktID)))*1000*Now(),2),TktID"
            Else
                sql = "select top " & cntProb & " * from tb_stuToTkt where stuID=" & Session("stuID") & " and ksCcID=" & Session("ksCcID") & " order by paixu,TktID"
            End If

            dtXzt = dbCtrl.getDataTable(sql)
            For iX = 0 To dtXzt.Rows.Count - 1
                dtXzt.Rows(iX).Item("isActive") = True
            Next
            alert = ""
            dbCtrl.update(dtXzt, "tb_stuToTkt", alert)
        End If

        ' Same draw for tb_stuToCzt, with CztCount and CztIsRnd.
        If dbCtrl.ExecuteScalar("select count(*) from tb_stuToCzt where stuID=" & Session("stuID") & " and ksCcID=" & Session("ksCcID") & " and isActive=true") = 0 Then
            dtXzt = dbCtrl.getDataTable("select CztCount,CztIsRnd from tb_ksj where ksjID=" & Session("ksjID"))
            isRndXzt = dtXzt.Rows(0).Item("CztIsRnd")
            cntProb = dtXzt.Rows(0).Item("CztCount")

            If isRndXzt Then
                sql = "select top " & cntProb & " * from tb_stuToCzt where stuID=" & Session("stuID") & " and ksCcID=" & Session("ksCcID") & " order by right(cstr(rnd(-int(rnd(-timer())*100+CztID)))*1000*Now(),2),CztID"
            Else
                sql = "select top " & cntProb & " * from tb_stuToCzt where stuID=" & Session("stuID") & " and ksCcID=" & Session("ksCcID") & " order by paixu,CztID"
            End If

            dtXzt = dbCtrl.getDataTable(sql)
            For iX = 0 To dtXzt.Rows.Count - 1
                dtXzt.Rows(iX).Item("isActive") = True
            Next
            alert = ""
            dbCtrl.update(dtXzt, "tb_stuToCzt", alert)
        End If

        ' Reached only after all five tables have been checked, and drawn where needed.
        Response.Redirect("wait.aspx")
    End Sub
End Class
