Imports System.Diagnostics
Imports System.Text.RegularExpressions

''' <summary>
''' The site as the README's start command serves it, from a copy of web/ on a port of its own.
''' </summary>
Public Class Site
    Implements IDisposable
    ''' <summary>
    ''' The port must match the PORT passed to run.sh below.
    ''' </summary>
    Public Const Base As String = "http://127.0.0.1:18080/"
    Public Shared ReadOnly Root As String = FindRoot()
    Public Shared ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "ks-site-tests")
    Public Shared ReadOnly Db As String = Path.Combine(Dir, "app_data", "ksdb.mdb")
    Private ReadOnly server As Process

    Public Sub New()
        ' A leftover directory is removed so that cp -r creates Dir as the copy of web, rather
        ' than nesting web inside it.
        If Directory.Exists(Dir) Then Directory.Delete(Dir, True)
        Run("cp", "-r", Path.Combine(Root, "web"), Dir)
        ResetDb()
        Dim start As New ProcessStartInfo("bash", Path.Combine(Root, "run.sh")) With {.UseShellExecute = False}
        start.EnvironmentVariables("PORT") = "18080"
        start.EnvironmentVariables("SITE") = Dir
        start.EnvironmentVariables("NOBUILD") = "1"
        server = Process.Start(start)
        ' Polls up to 120 times, one second apart, until default.aspx answers, so tests don't
        ' start before the server listens.
        For i = 1 To 120
            Try
                Dim b As New Browser
                b.Open("default.aspx")
                Exit For
            Catch ex As WebException
                Threading.Thread.Sleep(1000)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Builds the database anew from app_data's schema and sample data.
    ''' </summary>
    Public Shared Sub ResetDb()
        File.Delete(Db)
        ' One sqlite3 run reads the schema first, then the sample data, into a fresh file.
        Run("sqlite3", Db, ".read " & Path.Combine(Dir, "app_data", "schema.sql"), ".read " & Path.Combine(Dir, "app_data", "data.sql"))
    End Sub

    Public Shared Function Sql(ByVal query As String) As String
        ' Trim drops the trailing newline. Columns come back joined by "|", and rows by newlines.
        Return Run("sqlite3", Db, query).Trim
    End Function

    Private Shared Function Run(ByVal file As String, ParamArray args() As String) As String
        ' Each argument is wrapped in double quotes, with inner quotes backslash-escaped, so a
        ' query with spaces arrives as one argument.
        Dim start As New ProcessStartInfo(file, String.Join(" ", args.Select(Function(a) """" & a.Replace("""", "\""") & """"))) With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        Using p = Process.Start(start)
            ' Reading all output before WaitForExit keeps a full pipe from blocking the child.
            Dim output = p.StandardOutput.ReadToEnd
            p.WaitForExit()
            Return output
        End Using
    End Function

    Private Shared Function FindRoot() As String
        Dim d = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(d, "run.sh"))
            ' TrimEnd drops a trailing slash, so GetDirectoryName returns the parent and not the
            ' same directory.
            d = Path.GetDirectoryName(d.TrimEnd("/"c))
        Loop
        Return d
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Process.Start("kill", server.Id.ToString).WaitForExit()
    End Sub
End Class

''' <summary>
''' xUnit builds one Site for every class in the "site" collection and disposes it after the last
''' test.
''' </summary>
<CollectionDefinition("site")>
Public Class SiteCollection
    Implements ICollectionFixture(Of Site)
End Class

''' <summary>
''' A user's browser: keeps the cookies and posts a page's form back with its hidden fields.
''' </summary>
Public Class Browser
    Public ReadOnly Cookies As New CookieContainer
    Public Url As Uri
    Public Html As String

    Public Function Open(ByVal page As String, Optional ByVal form As String = Nothing) As String
        ' A relative page resolves against the last response's address, or against Base on the
        ' first request.
        Dim req = CType(WebRequest.Create(New Uri(If(Url, New Uri(Site.Base)), page)), HttpWebRequest)
        req.CookieContainer = cookies
        If form IsNot Nothing Then
            req.Method = "POST"
            req.ContentType = "application/x-www-form-urlencoded"
            Dim bytes = Text.Encoding.UTF8.GetBytes(form)
            req.GetRequestStream().Write(bytes, 0, bytes.Length)
        End If
        Using resp = req.GetResponse(), reader As New StreamReader(resp.GetResponseStream())
            ' ResponseUri is the address after redirects, so tests see the page they ended up on.
            Url = resp.ResponseUri
            Html = reader.ReadToEnd
        End Using
        Return Html
    End Function

    Public Function LogIn(ByVal stuKsNo As String, ByVal stuName As String, Optional ByVal page As String = "default.aspx") As String
        Open(page)
        Return Submit("txtStuNo=" & stuKsNo, "txtStuName=" & stuName, "hidCName=pc1", "ibtnLg.x=1", "ibtnLg.y=1")
    End Function

    ''' <summary>
    ''' Logs in as the admin, reading the picture code as a person would: by its looks.
    ''' </summary>
    Public Function AdminLogIn(ByVal pwd As String, Optional ByVal wrongCode As Boolean = False) As String
        Open("/admin_bc/login.aspx")
        Dim page = Html, picture As Byte()
        Using web As New WebClient
            web.Headers.Add(HttpRequestHeader.Cookie, cookies.GetCookieHeader(Url))
            picture = web.DownloadData(New Uri(Url, "checkcode.aspx"))
        End Using
        ' Range(1000, 9000) covers 1000 to 9999. The code is the first number whose Picture bytes
        ' equal the downloaded image, and First throws if none match.
        Dim code = Enumerable.Range(1000, 9000).First(Function(c) admin_bc_checkcode.Picture(c.ToString).SequenceEqual(picture))
        Html = page
        ' wrongCode sends the next number instead, e.g. 4322 for 4321.
        Return Submit("txtAdminPwd=" & pwd, "txtCheckcodes=" & If(wrongCode, code + 1, code), "Button1=登录")
    End Function

    Public Function PostBack(ByVal target As String, ByVal argument As String, ParamArray fields() As String) As String
        ' The event fields are added after the given ones, so they win over any field with the
        ' same name.
        Return Submit(fields.Concat({"__EVENTTARGET=" & target, "__EVENTARGUMENT=" & argument}).ToArray)
    End Function

    ''' <summary>
    ''' Posts the form of the page last opened, fields given as "name=value".
    ''' </summary>
    Public Function Submit(ParamArray fields() As String) As String
        Dim values As New Dictionary(Of String, String)
        ' Gathers the page's "__" hidden fields, such as its view state. The pattern requires the
        ' attributes in the order type, name, id, value.
        For Each m As Match In Regex.Matches(Html, "<input type=""hidden"" name=""(__\w+)"" id=""\w+"" value=""([^""]*)""")
            values(m.Groups(1).Value) = WebUtility.HtmlDecode(m.Groups(2).Value)
        Next
        For Each f In fields
            Dim i = f.IndexOf("="c)
            ' Splitting at the first "=" lets a value contain "=". A given field replaces a hidden
            ' one with the same name.
            values(f.Substring(0, i)) = f.Substring(i + 1)
        Next
        ' Uses the first form's action, HTML-decoded. An empty action resolves to the current page
        ' in Open.
        Dim action = WebUtility.HtmlDecode(Regex.Match(Html, "<form [^>]*action=""([^""]*)""").Groups(1).Value)
        Return Open(action, String.Join("&", values.Select(Function(v) v.Key & "=" & Uri.EscapeDataString(v.Value))))
    End Function
End Class
