' Wraps one OLE DB connection, command and adapter so callers can run SQL text and get back row
' counts, single values, tables or saved changes. Each public method opens the connection, sets
' the shared command's text, runs it and closes the connection in a Finally block. Because every
' method reuses the same command, calls on one instance should not overlap. Errors are caught and
' returned as -1, Nothing, or False with a message, instead of being thrown.
Imports Microsoft.VisualBasic
Imports System.Web
Imports System.Web.HttpContext
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb

Public Class CMyDbCtrl
    ''' <summary>
    ''' The constructors link these three objects once, and the adapter's SelectCommand is the same
    ''' command that every method rewrites.
    ''' </summary>
    Private cn As OleDbConnection = New OleDbConnection
    Private cmd As OleDbCommand = New OleDbCommand
    Private da As OleDbDataAdapter = New OleDbDataAdapter
    Public Sub New(ByVal connStr As String)
        cn.ConnectionString = connStr
        cmd.Connection = cn
        da.SelectCommand = cmd
    End Sub

    Public Sub New()
        ' Needs a current HTTP request, because the database path is resolved from the site root
        ' through Server.MapPath.
        cn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;Data Source=" & _
        Current.Server.MapPath("~/app_data/ksdb.mdb")
        cmd.Connection = cn
        da.SelectCommand = cmd
    End Sub

    Private Sub close()
        Try
            cn.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Errors are swallowed here, so a failed open shows up as an exception from the next command,
    ''' which the caller's Try turns into its failure value.
    ''' </summary>
    Private Sub open()
        Try
            cn.Open()
        Catch ex As Exception
        End Try
    End Sub


    Public Function ExecuteNonQuery(ByVal sql As String) As Integer
        open()
        Try
            cmd.CommandText = sql
            Return cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' -1 means failure; a successful statement returns its affected row count, which can
            ' be 0.
            Return -1
        Finally
            close()
        End Try
    End Function

    ''' <summary>
    ''' Runs sql with each ? taking the next of values, in order.
    ''' </summary>
    Public Function ExecuteNonQuery(ByVal sql As String, ByVal ParamArray values() As Object) As Integer
        ' OLE DB parameters are positional, so the values must follow the order of the ? marks:
        ' ("update t set a=? where id=?", 5, 7) binds 5, then 7.
        For Each value As Object In values
            cmd.Parameters.AddWithValue("", value)
        Next
        Try
            Return ExecuteNonQuery(sql)
        Finally
            ' Clearing the parameters stops them from binding to the next command run on the
            ' shared cmd.
            cmd.Parameters.Clear()
        End Try
    End Function

    Public Function ExecuteScalar(ByVal sql As String) As Object
        open()
        Try
            cmd.CommandText = sql
            Return cmd.ExecuteScalar()
        Catch ex As Exception
            ' ExecuteScalar also returns Nothing when no rows come back, so an empty result looks
            ' the same as a failure.
            Return Nothing
        Finally
            close()
        End Try
    End Function

    Public Function getDataTable(ByVal sql As String) As DataTable
        open()
        Try
            Dim ds As DataSet = New DataSet
            cmd.CommandText = sql
            da.Fill(ds)
            ' Only the first result table is returned.
            Return ds.Tables(0)
        Catch ex As Exception
            Return Nothing
        Finally
            close()
        End Try
    End Function

    Public Function getDataSet(ByVal sql As String) As DataSet
        open()
        Try
            Dim ds As DataSet = New DataSet
            cmd.CommandText = sql
            da.Fill(ds)
            Return ds
        Catch ex As Exception
            Return Nothing
        Finally
            close()
        End Try
    End Function

    Public Function update(ByVal dt As DataTable, ByVal tbName As String, ByRef meg As String) As Boolean
        open()
        Try
            ' The command builder derives insert, update and delete commands for tbName from this
            ' select.
            cmd.CommandText = "select * from " & tbName
            Dim dbc As OleDbCommandBuilder = New OleDbCommandBuilder(da)
            da.Update(dt)
            meg = ""
            Return True
        Catch ex As Exception
            ' Strips quotes and line breaks so the message stays on one line.
            meg = ex.Message.Replace("'", "").Replace(vbLf, "").Replace(vbCr, "")
            Return False
        Finally
            close()
        End Try
    End Function

    Public Function update(ByVal ds As DataSet, ByVal tbName As String, ByRef meg As String) As Boolean
        open()
        Try
            cmd.CommandText = "select * from " & tbName
            Dim dbc As OleDbCommandBuilder = New OleDbCommandBuilder(da)
            da.Update(ds)
            ' Clearing meg on success means the caller sees no stale message.
            meg = ""
            Return True
        Catch ex As Exception
            meg = ex.Message.Replace("'", "").Replace(vbLf, "").Replace(vbCr, "")
            Return False
        Finally
            close()
        End Try
    End Function


End Class
