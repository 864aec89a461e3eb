Public Class UserSecuritySQL

    ' The IDs of the Security Groups the current user is a member of, comma separated; "999999" when there are none.
    Public Function GetSecurityGroupIDsCurrentUserHasReadAccessTo() As String
        Dim ids As DataTable = SqlDataLayer.GetDataTable("SELECT SecurityGroupID FROM SecurityGroupsMembership WHERE UserID = @UserID", "@UserID", SqlDataLayer.CurrentUserID)
        Return If(ids.Rows.Count = 0, "999999", String.Join(",", ids.Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString())))
    End Function

End Class
