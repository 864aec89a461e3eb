Imports System.Data.SqlClient

Public Class UserSecuritySQL

    ' The IDs of the Security Groups the current user is a member of, comma separated; "999999" when there are none.
    Public Function GetSecurityGroupIDsCurrentUserHasReadAccessTo() As String
        Dim ids As New List(Of String)
        Using sqlConnection As New SqlConnection(ApplicationConfig.ConnectionString)
            Dim sqlCmd As New SqlCommand("SELECT SecurityGroupID FROM SecurityGroupsMembership WHERE UserID = @UserID", sqlConnection)
            sqlCmd.Parameters.AddWithValue("@UserID", SqlDataLayer.CurrentUserID)
            sqlConnection.Open()
            Using reader As SqlDataReader = sqlCmd.ExecuteReader()
                While reader.Read()
                    ids.Add(reader(0).ToString())
                End While
            End Using
        End Using
        Return If(ids.Count = 0, "999999", String.Join(",", ids))
    End Function

End Class
