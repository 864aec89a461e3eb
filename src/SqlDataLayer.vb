Imports System.Data.SqlClient
Imports System.Web

Public Class SqlDataLayer

    Public Shared ReadOnly Property CurrentUserID As String
        Get
            ' The name of the request's authenticated user, which the queries here use as the
            ' UserID value.
            Return HttpContext.Current.User.Identity.Name
        End Get
    End Property

    ' A command for a parameterised statement; the arguments are "@name", value pairs.
    Private Shared Function CreateCommand(ByVal sql As String, ByVal parameters() As Object) As SqlCommand
        ' Each command gets its own new connection, not yet opened; the calling method decides how
        ' it is opened and disposed.
        Dim sqlCmd As New SqlCommand(sql, New SqlConnection(ApplicationConfig.ConnectionString))
        ' Arguments are taken in pairs, so an odd count makes parameters(i + 1) run past the end
        ' of the array and throw.
        For i As Integer = 0 To parameters.Length - 1 Step 2
            ' A Nothing value is sent as DBNull, so the parameter becomes SQL NULL.
            sqlCmd.Parameters.AddWithValue(parameters(i), If(parameters(i + 1), DBNull.Value))
        Next
        Return sqlCmd
    End Function

    ' Runs a parameterised statement and returns the first column of its first row.
    Public Shared Function ExecuteScalar(ByVal sql As String, ByVal ParamArray parameters() As Object) As Object
        Using sqlCmd As SqlCommand = CreateCommand(sql, parameters)
            ' Disposing the connection here closes it as soon as the scalar has been read.
            Using sqlCmd.Connection
                sqlCmd.Connection.Open()
                Return sqlCmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Public Shared Function GetDataTable(ByVal sql As String, ByVal ParamArray parameters() As Object) As DataTable
        Dim dt As New DataTable
        Using sqlCmd As SqlCommand = CreateCommand(sql, parameters)
            ' Fill opens the closed connection itself and closes it again when it has read the
            ' rows.
            Call New SqlDataAdapter(sqlCmd).Fill(dt)
        End Using
        Return dt
    End Function

    Public Shared Function CheckUserPermission(ByVal permission As String) As String
        Dim count As Integer = ExecuteScalar("SELECT COUNT(*) FROM UserPermissions WHERE UserID = @UserID AND Permission = @Permission", "@UserID", CurrentUserID, "@Permission", permission)
        Return If(count > 0, "True", "False")
    End Function

End Class
