Imports System.Data
Imports System.Data.OleDb


Partial Public Class _Default
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Handles the student exam login. It checks that an exam number and a name were entered and
    ''' that some exam session is active. It then finds the student's matching rows in
    ''' viw_KsCcToStu, using the ksccID query parameter to pick one when several match. A finished
    ''' exam or a different locked IP stops the login. Otherwise the row's fields are copied into
    ''' Session and a stuInfo cookie, the login IP and host are written back, and the browser goes
    ''' to confirm.aspx.
    ''' </summary>
    Protected WithEvents txtStuNo As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtStuName As System.Web.UI.WebControls.TextBox
    Protected WithEvents hidCName As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents ibtnLg As System.Web.UI.WebControls.ImageButton
    Protected WithEvents frmlg As System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' Holds the alert script that explains why the login stopped; it stays empty when the login
    ''' succeeds.
    ''' </summary>
    Public jsInfo As String = ""

    Protected Sub ibtnLg_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ibtnLg.Click

        ' The checks run in order, so only the first missing field is reported.
        If txtStuNo.Text.Trim = "" Then
            jsInfo = "alert('请填写好准考证号！');"
            Exit Sub
        End If
        If txtStuName.Text.Trim = "" Then
            jsInfo = "alert('请填写好考生姓名！');"
            Exit Sub
        End If

        Dim oDbCtrl As New CMyDbCtrl

        '首先查询是否有开考科目
        Dim dtKscc As DataTable = oDbCtrl.getDataTable("select * from viw_ksCc where isActive=true")
        ' A Nothing result is taken to mean the database could not be reached, which is a
        ' different case from an empty result.
        If dtKscc Is Nothing Then
            jsInfo = "alert('无法连接或访问数据库！请联系管理员检查服务器设置，可能是由于服务器缺少MDAC组件或者64位设置问题！');"
            Exit Sub
        End If
        If dtKscc.Rows.Count = 0 Then
            jsInfo = "alert('当前没有科目开考！');"
            Exit Sub
        End If
        ' Appending "" turns a missing parameter into an empty string before Trim.
        Dim strKsccID As String = Trim(Request.QueryString("ksccID") & "")

        Dim dt As DataTable
        '检查准考证和姓名是否匹配
        dt = oDbCtrl.getDataTable("select * from viw_KsCcToStu where isActive=true and stuKsNo='" & CMyFs.chgString(txtStuNo.Text) & "' and stuName='" & CMyFs.chgString(txtStuName.Text) & "'")
        ' With no rows the login stops, one row is used as it is, and more than one row needs a
        ' ksccID to choose between them.
        If dt.Rows.Count > 0 Then
            If dt.Rows.Count > 1 Then
                If strKsccID = "" Then
                    ' The student must choose an exam session first; Redirect ends the request
                    ' here.
                    Response.Redirect("selKscc.aspx")
                Else
                    Dim ksccIDValue As Integer
                    ' Only a value that parses as an integer is put into the narrowed query.
                    If Not Integer.TryParse(strKsccID, ksccIDValue) Then
                        jsInfo = "alert('非法操作！');"
                        Exit Sub
                    End If
                    dt = oDbCtrl.getDataTable("select * from viw_KsCcToStu where isActive=true and ksccID=" & ksccIDValue & " and stuKsNo='" & CMyFs.chgString(txtStuNo.Text) & "' and stuName='" & CMyFs.chgString(txtStuName.Text) & "'")
                    ' No rows means the given ksccID is not one of this student's sessions.
                    If dt.Rows.Count = 0 Then
                        jsInfo = "alert('非法操作！');"
                        Exit Sub
                    End If
                End If
            End If
        Else
            jsInfo = "alert('输入的准考号码错误或该考生没有参加本次考试，请重新输入！');"
            Exit Sub
        End If

        ' From here on, only row 0 is read.
        If dt.Rows.Count > 0 Then
            '检查该考生是否已完成考试,或者之前可能已经在本考场完成考试
            If dt.Rows(0)("isFinished") Then
                ' A submitted paper cannot be reopened, and nothing is written to Session.
                jsInfo = "alert('对不起，您在之前已经交卷完毕，不能再进入试卷！');"
            Else
                '检查是否相同机器登录
                If dt.Rows(0)("LockIP").ToString <> "" Then
                    ' A non-empty LockIP ties the student to one machine; an empty one allows any
                    ' machine.
                    Dim clientIP As String = CMyFs.getClientIP
                    ' A match falls through to the Session setup below.
                    If dt.Rows(0)("LockIP") = clientIP Then
                        '是在相同机器登录，则记录下本人信息
                    Else
                        'IP不符合设置,判断是否编号符合，进而获取编号来获取相关信息。
                        jsInfo = "alert('对不起，本台机器IP为" & clientIP & "，该考生不能在本台机器登录，请到IP为" & dt.Rows(0)("LockIP") & "的机器登录！');"
                        Exit Sub
                    End If
                End If

                '记录成功登录的信息到session中
                Session("stuID") = dt.Rows(0)("stuID")
                ' Later pages read these values; wait.aspx treats a missing stuKsNo as not logged
                ' in.
                Session("stuName") = dt.Rows(0)("stuName")
                Session("stuKsNo") = dt.Rows(0)("stuKsNo")
                ' For example, a stored value "a.jpg" becomes "~/upload/stuPhotos/a.jpg", and an
                ' empty one becomes the placeholder image.
                If CMyFs.ToStr(dt.Rows(0)("stuPhoto")) = "" Then
                    Session("stuPhoto") = "~/images/nophoto.jpg"
                Else
                    Session("stuPhoto") = "~/upload/stuPhotos/" + dt.Rows(0)("stuPhoto")
                End If

                Session("ksCcID") = dt.Rows(0)("ksCcID")
                Session("ksjID") = dt.Rows(0)("ksjID")
                Session("ksjName") = dt.Rows(0)("ksjName")
                Session("ksCcName") = dt.Rows(0)("ksCcName")
                Session("kcName") = dt.Rows(0)("kcName")
                ' wait.aspx parses beginTime with CDate.
                Session("beginTime") = dt.Rows(0)("beginTime")
                Session("minutes") = dt.Rows(0)("minutes")
                Session("ksjXz") = dt.Rows(0)("ksjXz")

                '每次登录都清空，然后再写入到cookie
                Response.Cookies("stuInfo").Expires = Now.AddDays(-1)
                ' The cookie copies the Session values as subkeys; the past expiry set just above
                ' is replaced before the response is sent.
                Response.Cookies("stuInfo")("stuiD") = Session("stuID")
                Response.Cookies("stuInfo")("stuName") = Session("stuName")
                Response.Cookies("stuInfo")("stuKsNo") = Session("stuKsNo")
                Response.Cookies("stuInfo")("stuPhoto") = Session("stuPhoto")

                Response.Cookies("stuInfo")("ksCcID") = Session("ksCcID")
                Response.Cookies("stuInfo")("ksjID") = Session("ksjID")
                Response.Cookies("stuInfo")("ksjName") = Session("ksjName")
                Response.Cookies("stuInfo")("ksCcName") = Session("ksCcName")
                Response.Cookies("stuInfo")("kcName") = Session("kcName")
                Response.Cookies("stuInfo")("beginTime") = Session("beginTime")
                Response.Cookies("stuInfo")("minutes") = Session("minutes")
                Response.Cookies("stuInfo")("ksjXz") = Session("ksjXz")

                ' This final expiry, one day from now, is the one the cookie keeps.
                Response.Cookies("stuInfo").Expires = Now.AddDays(1)

                ' Reads the first tb_option row. When it is true, the client IP is saved as
                ' lockIP, so later logins from other machines fail the LockIP check.
                Dim isAutoBindIP As Boolean = oDbCtrl.ExecuteScalar("select top 1 isAutoBindIP from tb_option")
                If isAutoBindIP Then
                    ' The row is chosen by the stuID and ksCcID just stored in Session; hidCName
                    ' supplies loginHost.
                    oDbCtrl.ExecuteNonQuery("update tb_ksCcToStu set loginIP='" & CMyFs.chgString(CMyFs.getClientIP()) & "',lockIP='" & CMyFs.chgString(CMyFs.getClientIP()) & "',loginHost='" & CMyFs.chgString(hidCName.Value) & "' where stuID=" & Session("stuID") & " and ksCcID=" & Session("ksCcID"))
                Else '不是自动绑定IP的话，就不将该客户端计算机锁定为考生IP地址
                    oDbCtrl.ExecuteNonQuery("update tb_ksCcToStu set loginIP='" & CMyFs.chgString(CMyFs.getClientIP()) & "', loginHost='" & CMyFs.chgString(hidCName.Value) & "' where stuID=" & Session("stuID") & " and ksCcID=" & Session("ksCcID"))
                End If

                ' Only a successful login reaches this redirect.
                Response.Redirect("confirm.aspx")
            End If
        Else
            jsInfo = "alert('输入的准考号码错误或该考生没有参加本次考试，请重新输入！');"
            Exit Sub
        End If


    End Sub

End Class
