' Synchronises an AD security group's membership from the directory into the database.
Public Module ADSync

    Public SecurityGroupName As String
    Public PasswordID As Integer
    ' Mono closes a DirectoryEntry's LDAP connection (on Dispose or in its finalizer) in a race with the
    ' connection's reader thread that can crash the host; the entries are kept instead, and the directory
    ' closes their idle connections.
    Private ReadOnly Entries As New List(Of DirectoryEntry)

    Public Sub SyncADSecurityGroupMembership(SecurityGroupID As Integer, ByRef SecurityGroupName As String, ByRef PasswordID As Integer)
        Dim groups As DataTable = SqlDataLayer.GetDataTable("SELECT sg.SecurityGroupName, sg.PAReadID, sg.LDAP, d.LDAPPath, d.NetBIOSName FROM SecurityGroups sg LEFT JOIN ADDomains d ON d.ADDomainID = sg.ADDomainID WHERE sg.SecurityGroupID = @SecurityGroupID", "@SecurityGroupID", SecurityGroupID)
        If groups.Rows.Count = 0 Then Throw New ArgumentException("No security group with ID " & SecurityGroupID)
        Dim group As DataRow = groups.Rows(0)
        SecurityGroupName = group("SecurityGroupName")
        ' A local group has no directory counterpart: nothing to synchronise.
        If IsDBNull(group("LDAP")) Then Return
        PasswordID = group("PAReadID")
        Dim netBIOS As String = group("NetBIOSName")

        Dim passwords As DataTable = SqlDataLayer.GetDataTable("SELECT UserName, Password FROM Passwords WHERE PasswordID = @PasswordID", "@PasswordID", PasswordID)
        If passwords.Rows.Count = 0 Then Throw New ArgumentException("No password with ID " & PasswordID)
        Dim account As String = passwords.Rows(0)("UserName"), secret As String = passwords.Rows(0)("Password")

        ' "LDAP://server:port/" from the domain's path; the group's and members' DNs follow it.
        Dim domainPath As String = group("LDAPPath")
        Dim server As String = domainPath.Substring(0, domainPath.IndexOf("/"c, "LDAP://".Length) + 1)
        Dim members As New List(Of String())
        Dim grp As New DirectoryEntry(server & group("LDAP"), account, secret)
        SyncLock Entries : Entries.Add(grp) : End SyncLock
        For Each memberDN As Object In grp.Properties("member")
            Dim u As New DirectoryEntry(server & memberDN.ToString(), account, secret)
            SyncLock Entries : Entries.Add(u) : End SyncLock
            members.Add(New String() {netBIOS & "\" & u.Properties("sAMAccountName").Value.ToString(),
                                      Convert.ToString(u.Properties("givenName").Value), Convert.ToString(u.Properties("sn").Value)})
        Next

        For Each m As String() In members
            If SqlDataLayer.ExecuteScalar("SELECT COUNT(*) FROM UserAccounts WHERE UserID = @UserID", "@UserID", m(0)) = 0 Then
                SqlDataLayer.ExecuteScalar("INSERT INTO UserAccounts (UserID, FirstName, Surname, EnableVisualHoverEffects) VALUES (@UserID, @FirstName, @Surname, 1)", "@UserID", m(0), "@FirstName", m(1), "@Surname", m(2))
            End If
        Next
        SqlDataLayer.ExecuteScalar("DELETE FROM SecurityGroupsMembership WHERE SecurityGroupID = @SecurityGroupID", "@SecurityGroupID", SecurityGroupID)
        For Each m As String() In members
            SqlDataLayer.ExecuteScalar("INSERT INTO SecurityGroupsMembership (SecurityGroupID, UserID) VALUES (@SecurityGroupID, @UserID)", "@SecurityGroupID", SecurityGroupID, "@UserID", m(0))
        Next
        SqlDataLayer.ExecuteScalar("UPDATE SecurityGroups SET ADSyncTime = @ADSyncTime WHERE SecurityGroupID = @SecurityGroupID", "@ADSyncTime", DateTime.Now, "@SecurityGroupID", SecurityGroupID)
    End Sub

End Module
