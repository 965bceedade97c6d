' Stand-in for the Control Center host's side of IControlCenter: the plug-in's database calls run on
' MariaDB through MySqlConnector, and the log goes to standard output.

Public Class ControlCenter
    Implements IControlCenter

    Private ReadOnly connectionString As String

    Public Sub New(ByVal connectionString As String)
        Me.connectionString = connectionString
    End Sub

    Private Function Run(Of T)(ByVal sql As String, ByVal use As Func(Of MySqlCommand, T)) As T
        Using connection As New MySqlConnection(connectionString)
            connection.Open()
            Using command As New MySqlCommand(sql, connection)
                Return use(command)
            End Using
        End Using
    End Function

    Public Function GetSQL(ByVal sql As String) As String Implements IControlCenter.GetSQL
        Try
            Dim value As Object = Run(sql, Function(command) command.ExecuteScalar())
            If value Is Nothing Then Return "-9999"
            Return value.ToString()
        Catch ex As Exception
            LogMessage("GetSQL Error:" & ex.Message)
            Return "-9999"
        End Try
    End Function

    Public Function GetDataSet(ByVal sql As String) As DataSet Implements IControlCenter.GetDataSet
        Dim ds As New DataSet
        Run(sql, Function(command) New MySqlDataAdapter(command).Fill(ds))
        Return ds
    End Function

    Public Sub SetSQL(ByVal sql As String) Implements IControlCenter.SetSQL
        Run(sql, Function(command) command.ExecuteNonQuery())
    End Sub

    Public Sub LogMessage(ByVal message As String) Implements IControlCenter.LogMessage
        Console.WriteLine(message)
    End Sub

    ' Records the script as a row of pendingscripts.
    Public Sub QueueScript(ByVal computerID As Integer, ByVal dataType As IDDataTypes, ByVal scriptID As Integer, ByVal parameters As String, ByVal startTime As Date, ByVal flag As Boolean) Implements IControlCenter.QueueScript
        Run("INSERT INTO pendingscripts (ComputerID, ScriptID, Parameters, StartTime) VALUES (@computer, @script, @parameters, @start)",
            Function(command)
                command.Parameters.AddWithValue("@computer", computerID)
                command.Parameters.AddWithValue("@script", scriptID)
                command.Parameters.AddWithValue("@parameters", parameters)
                command.Parameters.AddWithValue("@start", startTime)
                Return command.ExecuteNonQuery()
            End Function)
    End Sub

End Class
