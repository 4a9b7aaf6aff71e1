' Runs MySQL queries against a single connection string that the constructor builds from database
' name, server, user and password, with a 20-second connection timeout. Each read or write call
' opens its own connection, runs one command and closes it again, so instances hold no open
' connection between calls. The three readers collect one named column from every row into a list,
' report failures through the ByRef ErrorMessage and return whatever rows were read before the
' failure. WriteDataBase returns the affected row count, or 0 after an error.
Imports MySql.Data.MySqlClient

Imports System.Text

''' <summary>
''' With this class, you can define your SQL server and read/write on it.
''' </summary>
Namespace SelteRen

Public Class SelteRen_SqlConnexion

    'Default DB path
    Private _DB_Path As String
    ''' <summary>
    ''' Used only in the firewall hint; setting it after construction does not change the connection
    ''' string, which was already built.
    ''' </summary>
    Public Property DB_Path() As String
        Get
            Return _DB_Path
        End Get
        Set(value As String)
            _DB_Path = value
        End Set
    End Property

    Private ReadOnly Property MessageFirewallWhiteList As String
        Get
            ' For DB_Path db.host this yields a line break, then: Check your firewall and
            ' whitelist "db.host"
            Return (vbCrLf & "Check your firewall and whitelist ") + """" & Me.DB_Path & """"
        End Get
    End Property

    'Custom Sql String connexion
    Private _ConnexionSql As String

    ''' <summary>
    ''' Replacing this string redirects every later read and write, since each call builds a new
    ''' connection from it.
    ''' </summary>
    Public Property ConnexionSql() As String
        Get
            Return _ConnexionSql
        End Get
        Set(value As String)
            _ConnexionSql = value
        End Set
    End Property

    ''' <summary>
    ''' Build Sql String
    ''' </summary>
    ''' <param name="DB_Name">Database Name</param>
    ''' <param name="DB_Path">Database Server</param>
    ''' <param name="DB_UserID">Database User ID</param>
    ''' <param name="DB_Password">Database password</param>
    Public Sub New(ByVal DB_Name As String, ByVal DB_Path As String, ByVal DB_UserID As String, ByVal DB_Password As String)
        Me.DB_Path = DB_Path
        ' Values are inserted as they are, so the string follows the usual key=value; layout.
        Me._ConnexionSql = String.Format("Database={0};Data Source={1};User Id={2};Password={3};Connection Timeout=20", DB_Name, DB_Path, DB_UserID, DB_Password)
    End Sub

    ''' <summary>
    ''' Read a string value from the database
    ''' </summary>
    Public Function ReadDataBase(query As String, ColumnName As String, ByRef ErrorMessage As String, Optional SqlTimeout As Integer = 3000, Optional Parameters As Dictionary(Of String, Object) = Nothing) As List(Of String)
        Dim listResult As List(Of String) = New List(Of String)()

        Try
            Using connexion As MySqlConnection = New MySqlConnection(_ConnexionSql)
                Dim command As MySqlCommand = New MySqlCommand(query, connexion)
                ' CommandTimeout is in seconds and bounds the query itself, separately from the
                ' 20-second connection timeout; the default allows 3000 seconds.
                command.CommandTimeout = SqlTimeout
                AddParameters(command, Parameters)
                connexion.Open()
                Dim reader As MySqlDataReader = command.ExecuteReader()

                While reader.Read()
                    ' GetString looks the column up by name; an unknown name throws inside the
                    ' loop, so rows already added are still returned.
                    listResult.Add(reader.GetString(ColumnName))
                End While

                ' The Using block disposes the connection even when an exception skips these Close
                ' calls.
                reader.Close()
                connexion.Close()
            End Using
        Catch e As Exception
            ' Unlike the Bool and Date readers, ErrorMessage is not cleared first, so messages
            ' from several calls accumulate in the caller's variable.
            ErrorMessage += vbCrLf & "Error with SQL function ReadDatabase(): " & e.Message & Me.MessageFirewallWhiteList
        End Try

        Return listResult
    End Function

    ''' <summary>
    ''' Read a boolean value from the database
    ''' </summary>
    Public Function ReadDataBaseBool(query As String, ColumnName As String, ByRef ErrorMessage As String) As List(Of Boolean)
        ' VB string concatenation treats Nothing as empty, so after a failure ErrorMessage holds
        ' just this call's text, beginning with a line break.
        ErrorMessage = Nothing
        Dim listResult As List(Of Boolean) = New List(Of Boolean)()

        Try
            Using connexion As MySqlConnection = New MySqlConnection(_ConnexionSql)
                ' No CommandTimeout or parameters are set here, so the query text must be complete
                ' and the provider's default timeout applies.
                Dim command As MySqlCommand = New MySqlCommand(query, connexion)
                connexion.Open()
                Dim reader As MySqlDataReader = command.ExecuteReader()

                While reader.Read()
                    listResult.Add(reader.GetBoolean(ColumnName))
                End While

                reader.Close()
                connexion.Close()
            End Using
        Catch e As Exception
            ErrorMessage += vbCrLf & "Error with SQL function ReadDatabaseBool(): " & e.Message & Me.MessageFirewallWhiteList
        End Try

        Return listResult
    End Function

    ''' <summary>
    ''' Read a DateTime value from the database
    ''' </summary>
    Public Function ReadDataBaseDate(query As String, ColumnName As String, ByRef ErrorMessage As String) As List(Of DateTime)
        ErrorMessage = Nothing
        Dim listResult As List(Of DateTime) = New List(Of DateTime)()

        Try
            Using connexion As MySqlConnection = New MySqlConnection(_ConnexionSql)
                Dim command As MySqlCommand = New MySqlCommand(query, connexion)
                connexion.Open()
                Dim reader As MySqlDataReader = command.ExecuteReader()

                While reader.Read()
                    listResult.Add(reader.GetDateTime(ColumnName))
                End While

                reader.Close()
                connexion.Close()
            End Using
        Catch e As Exception
            ErrorMessage += vbCrLf & "Error with SQL function ReadDatabaseDate(): " & e.Message & Me.MessageFirewallWhiteList
        End Try

        Return listResult
    End Function

    ''' <summary>
    ''' Write an SQL Query
    ''' </summary>
    Public Function WriteDataBase(query As String, Silent As Boolean, Optional Parameters As Dictionary(Of String, Object) = Nothing) As Integer
        Try
            Using connexion As MySqlConnection = New MySqlConnection(_ConnexionSql)
                Dim command As MySqlCommand = New MySqlCommand(query, connexion)
                AddParameters(command, Parameters)
                connexion.Open()
                ' ExecuteNonQuery returns the number of rows affected by the statement.
                Dim result As Integer = command.ExecuteNonQuery()
                connexion.Close()
                Return result
            End Using
        Catch e As Exception
            ' With Silent set, the error is dropped and only the 0 return shows that something
            ' failed.
            If (Not Silent) Then
                MsgBox(e.Message, MsgBoxStyle.Critical Or MsgBoxStyle.MsgBoxSetForeground, "Error with SQL function WriteDataBase()" & Me.MessageFirewallWhiteList)
            End If
        End Try

        ' Reached only after an exception, so a failed write and a statement that matched no rows
        ' both return 0.
        Return 0
    End Function

    ''' <summary>
    ''' Binds the values of the query's @names, so that no value is written into the SQL text.
    ''' </summary>
    Private Sub AddParameters(command As MySqlCommand, Parameters As Dictionary(Of String, Object))
        If Parameters Is Nothing Then Return
        For Each Parameter As KeyValuePair(Of String, Object) In Parameters
            ' Each key must match a placeholder in the query, such as @id, and the value is sent
            ' separately from the SQL text.
            command.Parameters.AddWithValue(Parameter.Key, Parameter.Value)
        Next
    End Sub
End Class
End Namespace
