' Stands in for Jet's OLE DB provider, which Mono doesn't implement. It has the System.Data.OleDb
' names and members that the program calls, and hands the work to SQLite through Mono.Data.Sqlite.
' The databases are SQLite files under the names the program gives them. The files are compiled
' into the program, since a second assembly with these names is ambiguous with System.Data's.
Imports System.Collections.Generic
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Enum OleDbType
        [Integer] = 3
        VarChar = 200
    End Enum

    Public Class OleDbConnection
        Public Property ConnectionString As String = ""
        Friend Sqlite As SqliteConnection

        Public ReadOnly Property State As ConnectionState
            Get
                Return If(Sqlite Is Nothing, ConnectionState.Closed, ConnectionState.Open)
            End Get
        End Property

        ' The Data source part names the file; the code's backslashes become slashes. Other parts,
        ' such as the provider and the password, are ignored.
        Public Sub Open()
            If Sqlite IsNot Nothing Then Throw New InvalidOperationException("The connection is already open.")
            Dim m As Match = Regex.Match(ConnectionString, "Data source=([^;]*)", RegexOptions.IgnoreCase)
            If Not m.Success Then Throw New InvalidOperationException("The connection string names no Data source.")
            Dim conn As New SqliteConnection("Data Source=" & m.Groups(1).Value.Trim().Replace("\"c, "/"c) & ";FailIfMissing=True")
            conn.Open()
            Sqlite = conn
        End Sub

        Public Sub Close()
            If Sqlite Is Nothing Then Exit Sub
            Sqlite.Close()
            Sqlite = Nothing
        End Sub
    End Class

    Public Class OleDbParameter
        Public ReadOnly Property ParameterName As String
        Public Property Value As Object

        Public Sub New(ByVal name As String, ByVal dataType As OleDbType, ByVal size As Integer)
            ParameterName = name
        End Sub

        Friend Sub New(ByVal name As String, ByVal value As Object)
            ParameterName = name
            Me.Value = value
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Friend ReadOnly List As New List(Of OleDbParameter)

        Public Function Add(ByVal value As OleDbParameter) As OleDbParameter
            List.Add(value)
            Return value
        End Function

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Return Add(New OleDbParameter(parameterName, value))
        End Function

        Default Public ReadOnly Property Item(ByVal parameterName As String) As OleDbParameter
            Get
                Return List.Find(Function(p) String.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
    End Class

    Public Class OleDbCommand
        Public Property Connection As OleDbConnection
        Public Property CommandText As String = ""
        Public ReadOnly Property Parameters As New OleDbParameterCollection()

        ' Jet's SQL in SQLite's words. Outside string literals: each placeholder, ? or @name, is
        ' bound by its position as OLE DB does; Jet's Yes is 1; a + that joins a string literal
        ' is ||.
        Friend Function ToSqlite() As SqliteCommand
            If Connection Is Nothing OrElse Connection.Sqlite Is Nothing Then Throw New InvalidOperationException("The connection is not open.")
            Dim cmd As SqliteCommand = Connection.Sqlite.CreateCommand()
            Dim n As Integer = 0
            Dim parts As String() = Regex.Split(CommandText, "('(?:[^']|'')*')")
            For i As Integer = 0 To parts.Length - 1 Step 2
                parts(i) = Regex.Replace(parts(i), "\?|@\w+", Function(m)
                                                                  n += 1
                                                                  Return "@p" & (n - 1)
                                                              End Function)
                parts(i) = Regex.Replace(parts(i), "\bYes\b", "1", RegexOptions.IgnoreCase)
                If i > 0 Then parts(i) = Regex.Replace(parts(i), "^\s*\+", "||")
                If i < parts.Length - 1 Then parts(i) = Regex.Replace(parts(i), "\+\s*$", "||")
            Next
            cmd.CommandText = String.Concat(parts)
            For i As Integer = 0 To n - 1
                Dim value As Object = If(i < Parameters.List.Count, Parameters.List(i).Value, Nothing)
                cmd.Parameters.Add(New SqliteParameter("@p" & i, If(value, DBNull.Value)))
            Next
            Return cmd
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(ToSqlite().ExecuteReader())
        End Function
    End Class

    Public Class OleDbDataReader
        Private ReadOnly mReader As SqliteDataReader

        Friend Sub New(ByVal reader As SqliteDataReader)
            mReader = reader
        End Sub

        Public Function Read() As Boolean
            Return mReader.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return mReader.GetValue(ordinal)
            End Get
        End Property

        Public Sub Close()
            mReader.Close()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Public Property SelectCommand As OleDbCommand

        ' As OLE DB's adapter does, a closed connection is opened for the fill and closed after it.
        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Dim conn As OleDbConnection = SelectCommand.Connection
            Dim opened As Boolean = conn.State = ConnectionState.Closed
            If opened Then conn.Open()
            Try
                Using adapter As New SqliteDataAdapter(SelectCommand.ToSqlite())
                    Return adapter.Fill(dataSet, srcTable)
                End Using
            Finally
                If opened Then conn.Close()
            End Try
        End Function
    End Class

End Namespace
