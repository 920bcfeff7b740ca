''' <summary>
''' CMyDbCtrl over the database built from app_data's SQL, through the OleDb stand-in.
''' </summary>
<Collection("site")>
Public Class DbTests
    ''' <summary>
    ''' Built with the connection-string constructor, so it needs no web request.
    ''' </summary>
    Private ReadOnly db As CMyDbCtrl

    Public Sub New()
        ' Each test starts from the seeded database, so the row counts below are known.
        Site.ResetDb()
        ' CMyDbCtrl opens the file named by the Data Source part, Site.Db.
        db = New CMyDbCtrl("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Site.Db)
    End Sub

    <Fact>
    Public Sub CommandsAndQueriesReachTheDatabase()
        ' ExecuteNonQuery returns the number of rows changed, here the one student row.
        Assert.Equal(1, db.ExecuteNonQuery("update tb_stu set stuName='赵六' where stuID=3"))
        Assert.Equal("赵六", db.ExecuteScalar("select stuName from tb_stu where stuID=3"))
        ' The seed has three students and two sessions.
        Assert.Equal(3, db.getDataTable("select * from tb_stu").Rows.Count)
        Assert.Equal(2, db.getDataSet("select * from tb_kscc").Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub UpdateWritesTheChangedRowsBack()
        ' meg starts as non-empty text, so the assertion shows that a successful update clears it.
        Dim meg = "?"
        Dim dt = db.getDataTable("select * from tb_kscc where ksccID=2")
        dt.Rows(0)("minutes") = 45
        dt.Rows(0)("beginTime") = New Date(2027, 1, 2, 9, 30, 0)
        Assert.True(db.update(dt, "tb_kscc", meg))
        Assert.Equal("", meg)
        ' The changed start time must come back as the same Date.
        Assert.Equal(New Date(2027, 1, 2, 9, 30, 0), db.ExecuteScalar("select beginTime from tb_kscc where ksccID=2"))
        Assert.Equal("45", Site.Sql("select minutes from tb_kscc where ksccID=2"))

        ' The "select top 1" form and the DataSet overload of update are covered here.
        Dim ds = db.getDataSet("select top 1 * from tb_option")
        ds.Tables(0).Rows(0)("isAutoBindIP") = True
        Assert.True(db.update(ds, "tb_option", meg))
        Assert.Equal(True, db.ExecuteScalar("select isAutoBindIP from tb_option"))
    End Sub

    <Fact>
    Public Sub FailingStatementsGiveTheFailureValues()
        ' Each method returns its failure value for a missing table: -1, then Nothing three times.
        Assert.Equal(-1, db.ExecuteNonQuery("update tb_none set a=1"))
        Assert.Null(db.ExecuteScalar("select a from tb_none"))
        Assert.Null(db.getDataTable("select a from tb_none"))
        Assert.Null(db.getDataSet("select a from tb_none"))
        Dim meg = ""
        Dim dt = db.getDataTable("select * from tb_kscc")
        dt.Rows(0)("minutes") = 1
        ' The select on tb_none fails inside update, so it returns False and the message names the
        ' table.
        Assert.False(db.update(dt, "tb_none", meg))
        Assert.Contains("tb_none", meg)
    End Sub

    <Fact>
    Public Sub JetFormsOfTheGivenSqlRun()
        ' "top 1" and a comparison with true must both run as written.
        Dim dt = db.getDataTable("select top 1 * from viw_ksCc where isActive=true")
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal("期末考试第一场", dt.Rows(0)("ksccName"))
        ' confirm.aspx's random order, drawing 2 of the 3 candidates.
        dt = db.getDataTable("select top 2 * from tb_stuToXzt where stuID=1 and ksCcID=1 order by right(cstr(rnd(-int(rnd(-timer())*100+xztID)))*1000*Now(),2),xztID")
        ' The order changes from run to run, so only the number of rows is checked.
        Assert.Equal(2, dt.Rows.Count)
    End Sub
End Class
