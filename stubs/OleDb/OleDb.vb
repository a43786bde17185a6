' Stand-in for the System.Data.OleDb classes that frmMain calls. Mono has no OLE DB and there is
' no Jet engine here, so these classes hand the work to SQLite through Mono.Data.Sqlite. The Data
' Source of the connection string is used as given, and a database file that does not exist yet
' is created from tblSigRec.sql beside the program. Parameters bind by position, as in OLE DB:
' the n-th @name in the SQL takes the n-th value added.
Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Private ReadOnly DataSource As String
        Friend Connection As Global.Mono.Data.Sqlite.SqliteConnection

        Public Sub New(ByVal ConnectionString As String)
            Dim Builder As New Global.System.Data.Common.DbConnectionStringBuilder()
            Builder.ConnectionString = ConnectionString
            DataSource = CStr(Builder("Data Source"))
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                If Connection Is Nothing Then Return ConnectionState.Closed
                Return Connection.State
            End Get
        End Property

        Public Sub Open()
            Dim IsNewDatabase As Boolean = Not Global.System.IO.File.Exists(DataSource)
            Dim Builder As New Global.Mono.Data.Sqlite.SqliteConnectionStringBuilder()
            Builder.DataSource = DataSource
            Connection = New Global.Mono.Data.Sqlite.SqliteConnection(Builder.ConnectionString)
            Connection.Open()
            If IsNewDatabase Then
                Dim SchemaFile As String = Global.System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "tblSigRec.sql")
                Dim CreateTable As New OleDbCommand(Global.System.IO.File.ReadAllText(SchemaFile), Me)
                CreateTable.ExecuteNonQuery()
            End If
        End Sub

        Public Sub Close()
            If Connection IsNot Nothing Then Connection.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If Connection IsNot Nothing Then Connection.Dispose()
            Connection = Nothing
        End Sub
    End Class

    Public Class OleDbCommand
        Private ReadOnly CommandText As String
        Private ReadOnly Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection()

        Public Sub New(ByVal CommandText As String, ByVal Connection As OleDbConnection)
            Me.CommandText = CommandText
            Me.Connection = Connection
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Try
                Return BuildCommand().ExecuteNonQuery()
            Catch ex As Global.Mono.Data.Sqlite.SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Try
                Return New OleDbDataReader(BuildCommand().ExecuteReader())
            Catch ex As Global.Mono.Data.Sqlite.SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function

        ''' <summary>
        ''' Renames each @name in the SQL, in order, to @p0, @p1, ... and binds the values added
        ''' to Parameters to them in the same order.
        ''' </summary>
        Private Function BuildCommand() As Global.Mono.Data.Sqlite.SqliteCommand
            Dim Position As Integer = -1
            Dim PositionalSql As String = Global.System.Text.RegularExpressions.Regex.Replace(CommandText, "@\w+",
                Function(m)
                    Position += 1
                    Return "@p" & Position
                End Function)
            Dim Command As New Global.Mono.Data.Sqlite.SqliteCommand(PositionalSql, Connection.Connection)
            For Index As Integer = 0 To Position
                Command.Parameters.AddWithValue("@p" & Index, Parameters.Values(Index))
            Next
            Return Command
        End Function
    End Class

    Public Class OleDbParameterCollection
        Friend ReadOnly Values As New Global.System.Collections.Generic.List(Of Object)()

        Public Sub AddWithValue(ByVal ParameterName As String, ByVal Value As Object)
            Values.Add(Value)
        End Sub
    End Class

    Public Class OleDbDataReader
        Private ReadOnly Reader As Global.Mono.Data.Sqlite.SqliteDataReader

        Friend Sub New(ByVal Reader As Global.Mono.Data.Sqlite.SqliteDataReader)
            Me.Reader = Reader
        End Sub

        Public Function Read() As Boolean
            Return Reader.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal Name As String) As Object
            Get
                Return Reader(Name)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Object
            Get
                Return Reader(Index)
            End Get
        End Property

        Public Sub Close()
            Reader.Close()
        End Sub
    End Class

    Public Class OleDbException
        Inherits Global.System.Data.Common.DbException

        Public Sub New(ByVal Message As String, ByVal InnerException As Exception)
            MyBase.New(Message, InnerException)
        End Sub
    End Class
End Namespace
