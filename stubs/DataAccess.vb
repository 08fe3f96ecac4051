' Stand-in for the target program's own data-access library (Byd.Connection), which can't be had.
' It opens the SQLite file named by "Data Source" in the connection string through Mono.Data.Sqlite.
Imports System.Collections.Generic
Imports Mono.Data.Sqlite

Namespace Byd.Connection

    ''' <summary>
    ''' Keeps the properties that SetProperty sets; GetInstance hands out an accessor for the
    ''' current ConnectionString, which opens its database on the first query.
    ''' </summary>
    Public Class DataAccess
        Implements IDisposable

        Private Shared ReadOnly properties As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly connectionString As String
        Private connection As SqliteConnection

        Private Sub New(ByVal connectionString As String)
            Me.connectionString = connectionString
        End Sub

        Public Shared Sub SetProperty(ByVal name As String, ByVal value As String)
            properties(name) = value
        End Sub

        Public Shared Function GetInstance() As DataAccess
            Dim value As String = Nothing
            properties.TryGetValue("ConnectionString", value)
            Return New DataAccess(value)
        End Function

        Public ReadOnly Property IsOpening As Boolean
            Get
                Return connection IsNot Nothing AndAlso connection.State = ConnectionState.Open
            End Get
        End Property

        Public Function CreatePreparedQuery(ByVal sql As String) As PreparedQuery
            Return New PreparedQuery(Me, sql)
        End Function

        ''' <summary>
        ''' Opens the file named by Data Source; a missing file is an error, never a new database.
        ''' </summary>
        Friend Function Open() As SqliteConnection
            If IsOpening Then Return connection
            Dim file As String = Nothing
            For Each part As String In If(connectionString, "").Split(";"c)
                Dim pos As Integer = part.IndexOf("="c)
                If pos > 0 AndAlso part.Substring(0, pos).Trim().Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then
                    file = part.Substring(pos + 1).Trim()
                End If
            Next
            If String.IsNullOrEmpty(file) OrElse Not System.IO.File.Exists(file) Then
                Throw New System.IO.FileNotFoundException("データベースがありません: " & file, file)
            End If
            If System.IO.Path.DirectorySeparatorChar = "/"c Then file = file.Replace("\"c, "/"c)
            connection = New SqliteConnection("Data Source=" & file)
            connection.Open()
            Return connection
        End Function

        Public Sub Close()
            If connection IsNot Nothing Then connection.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If connection IsNot Nothing Then connection.Dispose()
            connection = Nothing
        End Sub
    End Class

    ''' <summary>
    ''' One statement on an accessor's database.
    ''' </summary>
    Public Class PreparedQuery
        Implements IDisposable

        Private ReadOnly accessor As DataAccess
        Private ReadOnly sql As String
        Private command As SqliteCommand

        Friend Sub New(ByVal accessor As DataAccess, ByVal sql As String)
            Me.accessor = accessor
            Me.sql = sql
        End Sub

        Private Function Prepare() As SqliteCommand
            If command Is Nothing Then command = New SqliteCommand(sql, accessor.Open())
            Return command
        End Function

        Public Function ExecuteNoQuery() As Integer
            Return Prepare().ExecuteNonQuery()
        End Function

        Public Function Fill(ByVal table As DataTable) As Integer
            Using adapter As New SqliteDataAdapter(Prepare())
                Return adapter.Fill(table)
            End Using
        End Function

        Public Sub Close()
            If command IsNot Nothing Then command.Dispose()
            command = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

End Namespace
