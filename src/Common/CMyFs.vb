Imports System.Web.HttpContext
Imports System.Text.RegularExpressions

''' <summary>
''' Shared helpers of the pages: input checks, SQL quoting, the client's address and text shortening.
''' </summary>
Public Class CMyFs

    ''' <summary>
    ''' Returns "" for an acceptable admin password, else the words that follow "管理员密码" in the
    ''' alert.
    ''' </summary>
    Public Shared Function checkString(ByVal str As String) As String
        If str.Trim = "" Then Return "不能为空！"
        If Regex.IsMatch(str, "['""<>;]") Then Return "含有非法字符！"
        Return ""
    End Function

    ''' <summary>
    ''' Makes a value safe inside a single-quoted SQL literal.
    ''' </summary>
    Public Shared Function chgString(ByVal str As String) As String
        Return str.Replace("'", "''")
    End Function

    Public Shared Function getClientIP() As String
        Return Current.Request.UserHostAddress
    End Function

    ''' <summary>
    ''' Nothing and DBNull become "".
    ''' </summary>
    Public Shared Function ToStr(ByVal obj As Object) As String
        If obj Is Nothing OrElse IsDBNull(obj) Then Return ""
        Return obj.ToString
    End Function

    ''' <summary>
    ''' Shortens a text to len characters, marking the cut with "...".
    ''' </summary>
    Public Shared Function ChStr(ByVal str As String, ByVal len As Integer) As String
        If str.Length <= len Then Return str
        Return str.Substring(0, len) & "..."
    End Function

    ''' <summary>
    ''' Strips the HTML tags.
    ''' </summary>
    Public Shared Function ClearHTML(ByVal str As String) As String
        Return Regex.Replace(str, "<[^>]*>", "")
    End Function
End Class
