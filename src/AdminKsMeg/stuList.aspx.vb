' Shows rows of viw_ksccToStu for the ksccId picked in drpKscc, with the same five-page grouped
' pager. The dropdown is filled from tb_kscc only on first load. Each request then builds sqlStrTb
' from the selected value and loads dt, which the pager, the row handlers and Button2_Click reuse.
' The delete and edit handlers update tb_ksccToStu for the chosen row's stuID and selected ksccID,
' then reload through Button2_Click, as a selection change does.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Class admin_bc_ksMeg_stuList
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Loaded in Page_Load and again by Button2_Click, so positional row lookups use the most
    ''' recently loaded rows.
    ''' </summary>
    Dim dt As DataTable
    Dim dbObj As New CMyDbCtrl
    Public megInfo As String
    Dim sqlStrTb As String

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load


        '---验证通过||没找到sessionID   则转向登录页面
        Server.Execute("../lib/checkIsLogin.aspx")
        If Not Page.IsPostBack Then
            ' Filled only on first load so postbacks keep the user's selection from view state.
            drpKscc.DataSource = dbObj.getDataTable("select ksccId,ksccName from tb_kscc")
            drpKscc.DataBind()
        End If

        ' Val makes the selected value numeric; an empty selection gives ksCcID=0, which the query
        ' then uses.
        sqlStrTb = "select * from viw_ksccToStu where ksCcID=" & Val(drpKscc.SelectedValue)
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
            lbButton = GridView1.BottomPagerRow.FindControl("link" & i)
            lbButton.Text = sum + i
            ' With PageCount 12 and sum 10, links 13 to 15 are hidden.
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
        If sum = 0 Then
            lbButton.Visible = False
        Else
            lbButton.Visible = True
        End If

        '--------------判断next--------------
        lbButton = GridView1.BottomPagerRow.FindControl("nextCount")
        ' Hides the next-group link when no page lies beyond this group, e.g. PageCount 15 with
        ' sum 10.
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
        ' Counted from dt because the grid's Rows holds only the visible page.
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
                ' dt is assigned again before each bind because the grid keeps no data source
                ' across postbacks.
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
                ' PageIndex 3 gives once 1 and target index 5 (page 6), applied only when
                ' PageCount exceeds 5.
                once = Fix(GridView1.PageIndex / 5) + 1
                If once * 5 < GridView1.PageCount Then
                    GridView1.DataSource = dt
                    GridView1.PageIndex = once * 5
                    GridView1.DataBind()
                End If

            Case "preCount"
                ' PageIndex 12 gives cot 3 and target (3-1)*5-1 = 9, i.e. page 10, the last of the
                ' previous group.
                cot = Fix(GridView1.PageIndex / 5) + 1
                If cot > 1 Then
                    GridView1.DataSource = dt
                    GridView1.PageIndex = (cot - 1) * 5 - 1
                    GridView1.DataBind()
                End If
            Case Else
                ' A "link" argument names a pager link whose text holds its 1-based page number.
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
            ' Hover highlight; color1 is a page-wide script variable holding the colour to
            ' restore.
            e.Row.Attributes.Add("onmouseout", "this.style.backgroundColor=color1;this.style.cursor='default';")
            e.Row.Attributes.Add("onmouseover", "color1=this.style.backgroundColor;this.style.backgroundColor='#4FD2E3';this.style.cursor='hand'")

        End If
    End Sub
    Protected Sub GridView1_RowDeleting(sender As Object, e As System.Web.UI.WebControls.GridViewDeleteEventArgs) Handles GridView1.RowDeleting
        ' The delete event sets isFinished to false for this stuID under the selected ksccID. The
        ' row is found as page index times page size plus row index: index 1, size 20, row 4 gives
        ' dt row 24.
        dbObj.ExecuteNonQuery("update tb_ksccToStu set isFinished=false where ksccID=" & Val(drpKscc.SelectedValue) & " and stuID=" &
                              Val(dt.Rows(GridView1.PageIndex * GridView1.PageSize + e.RowIndex)("stuID")))
        Button2_Click(sender, e)
    End Sub

    Protected Sub GridView1_RowEditing(sender As Object, e As System.Web.UI.WebControls.GridViewEditEventArgs) Handles GridView1.RowEditing
        ' The edit event clears lockIP for this stuID instead of entering edit mode, using the
        ' same row lookup.
        dbObj.ExecuteNonQuery("update tb_ksccToStu set lockIP='' where ksccID=" & Val(drpKscc.SelectedValue) & " and stuID=" &
                              Val(dt.Rows(GridView1.PageIndex * GridView1.PageSize + e.NewEditIndex)("stuID")))
        Button2_Click(sender, e)
    End Sub

    Protected Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Re-runs sqlStrTb, which Page_Load built from the dropdown's current value, and rebinds
        ' at the grid's current PageIndex.
        dt = dbObj.getDataTable(sqlStrTb)
        GridView1.DataSource = dt
        GridView1.DataBind()
    End Sub

    Protected Sub drpKscc_SelectedIndexChanged(sender As Object, e As EventArgs) Handles drpKscc.SelectedIndexChanged
        ' Rebuilds the query from the new selection, then reloads and rebinds through
        ' Button2_Click.
        sqlStrTb = "select * from viw_ksccToStu where ksCcID=" & Val(drpKscc.SelectedValue)
        Button2_Click(sender, e)
    End Sub
End Class
