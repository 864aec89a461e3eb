Imports System.Data.SqlClient
Imports System.Web

Public Class SqlDataLayer

    Public Shared ReadOnly Property CurrentUserID As String
        Get
            Return HttpContext.Current.User.Identity.Name
        End Get
    End Property

    ' Runs a parameterised statement; the arguments are "@name", value pairs. Returns the first column of the first row.
    Public Shared Function ExecuteScalar(ByVal sql As String, ByVal ParamArray parameters() As Object) As Object
        Using sqlConnection As New SqlConnection(ApplicationConfig.ConnectionString)
            Dim sqlCmd As New SqlCommand(sql, sqlConnection)
            For i As Integer = 0 To parameters.Length - 1 Step 2
                sqlCmd.Parameters.AddWithValue(parameters(i), If(parameters(i + 1), DBNull.Value))
            Next
            sqlConnection.Open()
            Return sqlCmd.ExecuteScalar()
        End Using
    End Function

    Public Shared Function CheckUserPermission(ByVal permission As String) As String
        Dim count As Integer = ExecuteScalar("SELECT COUNT(*) FROM UserPermissions WHERE UserID = @UserID AND Permission = @Permission", "@UserID", CurrentUserID, "@Permission", permission)
        Return If(count > 0, "True", "False")
    End Function

End Class
