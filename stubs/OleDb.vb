' Stand-in for System.Data.OleDb with the Jet provider, which Mono does not implement: only the
' members the program calls. The SQL goes to SQLite through Mono.Data.Sqlite, so the *.mdb a user
' picks is a SQLite file laid out as EMMDatabase.sql beside this file. Compiled in only off Windows,
' where it shadows System.Data's own OleDb types.

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Friend oConn As SqliteConnection

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(JetUCase))
            SqliteFunction.RegisterFunction(GetType(JetLeft))
        End Sub

        Public Property ConnectionString As String = ""

        Public ReadOnly Property State As ConnectionState
            Get
                If oConn Is Nothing Then Return ConnectionState.Closed
                Return oConn.State
            End Get
        End Property

        ''' <summary>
        ''' Opens the file that Data Source names; a missing file fails, as with Jet, where SQLite
        ''' would make an empty one.
        ''' </summary>
        Public Sub Open()
            Dim oBuilder As New Common.DbConnectionStringBuilder
            oBuilder.ConnectionString = ConnectionString
            Dim sFile As String = CStr(oBuilder("Data Source")).Replace("\"c, IO.Path.DirectorySeparatorChar)
            If Not IO.File.Exists(sFile) Then
                Throw New IO.FileNotFoundException("Could not find file '" & sFile & "'.", sFile)
            End If
            oConn = New SqliteConnection("Data Source=" & sFile)
            oConn.Open()
        End Sub

        Public Sub Close()
            If oConn IsNot Nothing Then oConn.Close()
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Private ReadOnly oCmd As New SqliteCommand

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            Me.CommandText = cmdText
            Me.Connection = connection
        End Sub

        Public Property Connection As OleDbConnection
        Public Property CommandText As String

        ''' <summary>
        ''' Parameters bind by position to the "?" marks, as OLE DB binds them: their names play
        ''' no part.
        ''' </summary>
        Public ReadOnly Property Parameters As SqliteParameterCollection
            Get
                Return oCmd.Parameters
            End Get
        End Property

        Public Function ExecuteReader() As OleDbDataReader
            oCmd.Connection = Connection.oConn
            ' LEFT is a join keyword to SQLite: called as Jet's function it is quoted.
            oCmd.CommandText = Text.RegularExpressions.Regex.Replace(CommandText, "\bLEFT\s*\(", """LEFT""(", Text.RegularExpressions.RegexOptions.IgnoreCase)
            Return New OleDbDataReader(oCmd.ExecuteReader())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            oCmd.Dispose()
        End Sub
    End Class

    Public Class OleDbDataReader
        Implements IDisposable

        Private ReadOnly oReader As SqliteDataReader

        Friend Sub New(ByVal oReader As SqliteDataReader)
            Me.oReader = oReader
        End Sub

        Public Function Read() As Boolean
            Return oReader.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal iOrdinal As Integer) As Object
            Get
                Return oReader(iOrdinal)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal sName As String) As Object
            Get
                Return oReader(sName)
            End Get
        End Property

        Public Sub Close()
            oReader.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            oReader.Dispose()
        End Sub
    End Class

    ''' <summary>Jet's UCASE(text).</summary>
    <SqliteFunction(Name:="UCASE", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class JetUCase
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return args(0)
            Return UCase(CStr(args(0)))
        End Function
    End Class

    ''' <summary>Jet's LEFT(text, length).</summary>
    <SqliteFunction(Name:="LEFT", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Friend Class JetLeft
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return args(0)
            Return Strings.Left(CStr(args(0)), CInt(args(1)))
        End Function
    End Class

End Namespace
