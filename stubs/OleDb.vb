' Stand-in for the Jet OLE DB provider (Microsoft.Jet.OLEDB.4.0), which can't be had here.
' These System.Data.OleDb classes, with only the members CMyDbCtrl calls, hand the work on to
' Mono.Data.Sqlite: the file named by the connection string's Data Source is an SQLite database.
' The SQL runs as written, but for Jet's "select top N ..." that becomes "select ... limit N" and
' Right(...) that becomes "right"(...); the Jet functions the pages' SQL calls (rnd, timer, int,
' cstr, right, now) are defined here.
' It is compiled into src/Common, so it stands in front of System.Data's own OleDb classes.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace System.Data.OleDb

    Public Class OleDbConnection
        Friend ReadOnly Inner As New SqliteConnection
        Public Property ConnectionString As String

        Public Sub Open()
            Inner.ConnectionString = "Data Source=" & Regex.Match(ConnectionString, "Data Source=([^;]*)").Groups(1).Value & ";FailIfMissing=True"
            Inner.Open()
        End Sub

        Public Sub Close()
            Inner.Close()
        End Sub
    End Class

    Public Class OleDbCommand
        Friend ReadOnly Inner As New SqliteCommand
        Public Property Connection As OleDbConnection
        Public Property CommandText As String

        ''' <summary>
        ''' Each ? in CommandText takes the next parameter, in order.
        ''' </summary>
        Public ReadOnly Property Parameters As SqliteParameterCollection
            Get
                Return Inner.Parameters
            End Get
        End Property

        Friend Function Prepared() As SqliteCommand
            Inner.Connection = Connection.Inner
            Dim sql = Regex.Replace(CommandText, "^\s*select\s+top\s+(\d+)\s+(.*)$", "select $2 limit $1", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            ' RIGHT is a keyword of SQLite (right join), so a call of Jet's Right names it quoted.
            Inner.CommandText = Regex.Replace(sql, "\bright\s*\(", """right""(", RegexOptions.IgnoreCase)
            Return Inner
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return Prepared().ExecuteNonQuery()
        End Function

        Public Function ExecuteScalar() As Object
            Return Prepared().ExecuteScalar()
        End Function
    End Class

    Public Class OleDbDataAdapter
        Public Property SelectCommand As OleDbCommand
        Friend HasBuilder As Boolean

        Private Function Adapter() As SqliteDataAdapter
            Dim da As New SqliteDataAdapter(SelectCommand.Prepared())
            If HasBuilder Then
                Dim cb As New SqliteCommandBuilder(da)
            End If
            Return da
        End Function

        Public Function Fill(ByVal ds As DataSet) As Integer
            Return Adapter().Fill(ds)
        End Function

        Public Function Update(ByVal dt As DataTable) As Integer
            Return Adapter().Update(dt)
        End Function

        Public Function Update(ByVal ds As DataSet) As Integer
            Return Adapter().Update(ds)
        End Function
    End Class

    ''' <summary>
    ''' Gives the adapter the insert, update and delete commands derived from its select.
    ''' </summary>
    Public Class OleDbCommandBuilder
        Public Sub New(ByVal da As OleDbDataAdapter)
            da.HasBuilder = True
        End Sub
    End Class

    ''' <summary>
    ''' Jet's Rnd: a negative argument reseeds, so the same argument gives the same number.
    ''' </summary>
    <SqliteFunction(Name:="rnd", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Public Class JetRnd
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Return CDbl(VBMath.Rnd(CSng(args(0))))
        End Function
    End Class

    ''' <summary>
    ''' Jet's Timer: the seconds since midnight.
    ''' </summary>
    <SqliteFunction(Name:="timer", Arguments:=0, FuncType:=FunctionType.Scalar)>
    Public Class JetTimer
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Return DateAndTime.Timer
        End Function
    End Class

    <SqliteFunction(Name:="int", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Public Class JetInt
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Return Int(CDbl(args(0)))
        End Function
    End Class

    <SqliteFunction(Name:="cstr", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Public Class JetCStr
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Return CStr(args(0))
        End Function
    End Class

    <SqliteFunction(Name:="right", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Public Class JetRight
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Return Strings.Right(CStr(args(0)), CInt(args(1)))
        End Function
    End Class

    ''' <summary>
    ''' Jet's Now; in arithmetic a Jet date counts as its day number, as here.
    ''' </summary>
    <SqliteFunction(Name:="now", Arguments:=0, FuncType:=FunctionType.Scalar)>
    Public Class JetNow
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Return DateTime.Now.ToOADate()
        End Function
    End Class
End Namespace
