' Lists every row of viw_ksCc, ordered by beginTime, in GridView1 with a custom pager that shows
' page numbers in groups of five. Page_Load rebuilds dt on every request, so later handlers can
' rebind or index into it. The grid is bound only on first load or after a pager command.
' DataBound fills the pager row after each bind, and RowCommand moves PageIndex and rebinds. The
' delete and edit handlers map a row on the current page back to its row in dt by absolute
' position.
Imports System.Web.UI.WebControls

Partial Class admin_bc_ksMeg_ksccList
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Reloaded in each Page_Load, so handlers that index it see rows in the same order the grid
    ''' was bound with.
    ''' </summary>
    Dim dt As DataTable
    Dim dbObj As New CMyDbCtrl
    Public megInfo As String
    Dim sqlStrTb As String

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        '---验证通过||没找到sessionID   则转向登录页面
        Server.Execute("../lib/checkIsLogin.aspx")
        ' The query runs on postbacks too, because event handlers run after Page_Load and read dt;
        ' only the bind below is limited to the first load.
        sqlStrTb = "select * from viw_ksCc order by beginTime"
        dt = dbObj.getDataTable(sqlStrTb)
        If Not Page.IsPostBack Then
            GridView1.DataSource = dt
            GridView1.DataBind()
        End If
    End Sub

    Protected Sub GridView1_DataBound(sender As Object, e As System.EventArgs) Handles GridView1.DataBound
        Dim i As Int16


        '-------------------无记录-----------------------
        If GridView1.Rows.Count = 0 Then Exit Sub




        Dim lb As Label
        Dim lbButton As LinkButton

        Dim sum As Int16
        '-----------查找当前显示页调整页码------------------
        sum = Fix(GridView1.PageIndex / 5) * 5
        '------------------------1-5页码值----------- ---------------
        For i = 1 To 5
            ' The pager template is expected to hold link1 to link5, preCount, nextCount and
            ' Label1 to Label3; each is looked up by that id.
            lbButton = GridView1.BottomPagerRow.FindControl("link" & i)
            lbButton.Text = sum + i
            ' Links past the last page are hidden: with 7 pages and sum 5, links for 8, 9 and 10
            ' disappear.
            If CInt(lbButton.Text) > GridView1.PageCount Then
                lbButton.Visible = False
            Else
                lbButton.Visible = True
            End If
            '--------------当前页显示红色--------------
            If i + sum = GridView1.PageIndex + 1 Then
                lbButton.ForeColor = System.Drawing.Color.Red
            End If
        Next

        '--------------判断pre--------------
        lbButton = GridView1.BottomPagerRow.FindControl("preCount")
        ' The previous-group link shows only when the current group does not start at page 1.
        If sum = 0 Then
            lbButton.Visible = False
        Else
            lbButton.Visible = True
        End If

        '--------------判断next--------------
        lbButton = GridView1.BottomPagerRow.FindControl("nextCount")
        ' The next-group link hides once this group reaches the last page, e.g. PageCount 10 with
        ' sum 5.
        If GridView1.PageCount <= sum + 5 Then
            lbButton.Visible = False
        Else
            lbButton.Visible = True
        End If



        '-------------------------------------------
        lb = GridView1.BottomPagerRow.FindControl("Label1")
        lb.Text = "总共<font color=green>" + CStr(GridView1.PageCount) + "</font >页"
        '-------------------------------------------

        lb = GridView1.BottomPagerRow.FindControl("Label2")
        lb.Text = "每页记录<font color=green>" + CStr(GridView1.PageSize) + "</font>条"
        '-------------------------------------------


        lb = GridView1.BottomPagerRow.FindControl("Label3")
        ' The total comes from dt, not the grid, because GridView1.Rows holds only the current
        ' page.
        lb.Text = "总记录<font color=green>" + CStr(dt.Rows.Count) + "</font>条"
    End Sub
    Protected Sub GridView1_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles GridView1.RowCommand
        Dim once As Int16
        Dim cot As Int16
        Dim lbButton As LinkButton
        Dim cmd As String
        cmd = e.CommandArgument
        ' An empty argument leaves the page as it is.
        If cmd = "" Then Exit Sub


        Select Case cmd
            Case "btnDeleteAll" '批量删除
            Case "first"
                ' Each branch sets DataSource to dt again before changing PageIndex and binding,
                ' since the grid does not keep its data source across postbacks.
                GridView1.DataSource = dt
                GridView1.PageIndex = 0
                GridView1.DataBind()

            Case "last"
                GridView1.DataSource = dt
                GridView1.PageIndex = GridView1.PageCount - 1
                GridView1.DataBind()

            Case "pre"
                If GridView1.PageIndex > 0 Then
                    GridView1.DataSource = dt
                    GridView1.PageIndex = GridView1.PageIndex - 1
                    GridView1.DataBind()
                End If

            Case "next"
                If GridView1.PageIndex < GridView1.PageCount - 1 Then
                    GridView1.DataSource = dt
                    GridView1.PageIndex = GridView1.PageIndex + 1
                    GridView1.DataBind()
                End If

            Case "nextCount"
                ' Jumps to the first page of the next group: PageIndex 7 gives once 2 and target
                ' index 10 (page 11), used only if that page exists.
                once = Fix(GridView1.PageIndex / 5) + 1
                If once * 5 < GridView1.PageCount Then
                    GridView1.DataSource = dt
                    GridView1.PageIndex = once * 5
                    GridView1.DataBind()
                End If

            Case "preCount"
                ' Jumps to the last page of the previous group: PageIndex 7 gives cot 2 and target
                ' (2-1)*5-1 = 4, i.e. page 5.
                cot = Fix(GridView1.PageIndex / 5) + 1
                If cot > 1 Then
                    GridView1.DataSource = dt
                    GridView1.PageIndex = (cot - 1) * 5 - 1
                    GridView1.DataBind()
                End If
            Case Else
                ' Other arguments containing "link" name a numbered pager link, whose text
                ' DataBound set to its 1-based page number.
                If InStr(cmd, "link") <> 0 Then
                    lbButton = GridView1.BottomPagerRow.FindControl(cmd)
                    If GridView1.PageCount >= CInt(lbButton.Text) Then
                        GridView1.DataSource = dt
                        GridView1.PageIndex = CInt(lbButton.Text) - 1
                        GridView1.DataBind()
                    End If
                Else
                End If
        End Select
    End Sub
    Protected Sub GridView1_RowDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles GridView1.RowDataBound
        If (e.Row.RowType = DataControlRowType.DataRow) Then
            ' Client-side hover highlight: onmouseover saves the row's background in the global
            ' color1 and onmouseout restores it.
            e.Row.Attributes.Add("onmouseout", "this.style.backgroundColor=color1;this.style.cursor='default';")
            e.Row.Attributes.Add("onmouseover", "color1=this.style.backgroundColor;this.style.backgroundColor='#4FD2E3';this.style.cursor='hand'")

        End If
    End Sub
    Protected Sub GridView1_RowDeleting(sender As Object, e As System.Web.UI.WebControls.GridViewDeleteEventArgs) Handles GridView1.RowDeleting
        ' The delete event updates isActive on the record instead of removing a row. The dt row is
        ' found as page index times page size plus the row index: index 2, size 10, row 3 gives
        ' row 23. dt is then re-read and rebound.
        dbObj.ExecuteNonQuery("update tb_kscc set isActive=true where ksccID=" & Val(dt.Rows(GridView1.PageIndex * GridView1.PageSize + e.RowIndex)("ksccID")))
        dt = dbObj.getDataTable(sqlStrTb)
        GridView1.DataSource = dt
        GridView1.DataBind()
    End Sub

    Protected Sub GridView1_RowEditing(sender As Object, e As System.Web.UI.WebControls.GridViewEditEventArgs) Handles GridView1.RowEditing
        ' Edit goes to kscc.aspx with this row's ksccID, found by the same absolute-row lookup as
        ' delete.
        Response.Redirect("kscc.aspx?id=" & dt.Rows(GridView1.PageIndex * GridView1.PageSize + e.NewEditIndex)("ksccID"))
    End Sub
End Class
