' Synchronises an AD security group's membership from the directory into the database.
Public Module ADSync

    Public SecurityGroupName As String
    Public PasswordID As Integer

    Public Sub SyncADSecurityGroupMembership(SecurityGroupID As Integer, ByRef SecurityGroupName As String, ByRef PasswordID As Integer)
        Dim groupDN As String, domainPath As String, netBIOS As String, account As String, secret As String
        Using conn As New SqlConnection(ApplicationConfig.ConnectionString)
            conn.Open()
            Using cmd As New SqlCommand("SELECT sg.SecurityGroupName, sg.PAReadID, sg.LDAP, d.LDAPPath, d.NetBIOSName FROM SecurityGroups sg LEFT JOIN ADDomains d ON d.ADDomainID = sg.ADDomainID WHERE sg.SecurityGroupID = @SecurityGroupID", conn)
                cmd.Parameters.AddWithValue("@SecurityGroupID", SecurityGroupID)
                Using r As SqlDataReader = cmd.ExecuteReader()
                    If Not r.Read() Then Throw New ArgumentException("No security group with ID " & SecurityGroupID)
                    SecurityGroupName = r.GetString(0)
                    ' A local group has no directory counterpart: nothing to synchronise.
                    If r.IsDBNull(2) Then Return
                    PasswordID = Convert.ToInt32(r(1))
                    groupDN = r.GetString(2)
                    domainPath = r.GetString(3)
                    netBIOS = r.GetString(4)
                End Using
            End Using
            Using cmd As New SqlCommand("SELECT UserName, Password FROM Passwords WHERE PasswordID = @PasswordID", conn)
                cmd.Parameters.AddWithValue("@PasswordID", PasswordID)
                Using r As SqlDataReader = cmd.ExecuteReader()
                    If Not r.Read() Then Throw New ArgumentException("No password with ID " & PasswordID)
                    account = r.GetString(0)
                    secret = r.GetString(1)
                End Using
            End Using

            ' "LDAP://server:port/" from the domain's path; the group's and members' DNs follow it.
            Dim server As String = domainPath.Substring(0, domainPath.IndexOf("/"c, "LDAP://".Length) + 1)
            Dim members As New List(Of String())
            Using grp As New DirectoryEntry(server & groupDN, account, secret)
                For Each memberDN As Object In grp.Properties("member")
                    Using u As New DirectoryEntry(server & memberDN.ToString(), account, secret)
                        members.Add(New String() {netBIOS & "\" & u.Properties("sAMAccountName").Value.ToString(),
                                                  Convert.ToString(u.Properties("givenName").Value), Convert.ToString(u.Properties("sn").Value)})
                    End Using
                Next
            End Using

            For Each m As String() In members
                Using cmd As New SqlCommand("SELECT COUNT(*) FROM UserAccounts WHERE UserID = @UserID", conn)
                    cmd.Parameters.AddWithValue("@UserID", m(0))
                    If Convert.ToInt32(cmd.ExecuteScalar()) > 0 Then Continue For
                End Using
                Using cmd As New SqlCommand("INSERT INTO UserAccounts (UserID, FirstName, Surname, EnableVisualHoverEffects) VALUES (@UserID, @FirstName, @Surname, 1)", conn)
                    cmd.Parameters.AddWithValue("@UserID", m(0))
                    cmd.Parameters.AddWithValue("@FirstName", m(1))
                    cmd.Parameters.AddWithValue("@Surname", m(2))
                    cmd.ExecuteNonQuery()
                End Using
            Next
            Using cmd As New SqlCommand("DELETE FROM SecurityGroupsMembership WHERE SecurityGroupID = @SecurityGroupID", conn)
                cmd.Parameters.AddWithValue("@SecurityGroupID", SecurityGroupID)
                cmd.ExecuteNonQuery()
            End Using
            For Each m As String() In members
                Using cmd As New SqlCommand("INSERT INTO SecurityGroupsMembership (SecurityGroupID, UserID) VALUES (@SecurityGroupID, @UserID)", conn)
                    cmd.Parameters.AddWithValue("@SecurityGroupID", SecurityGroupID)
                    cmd.Parameters.AddWithValue("@UserID", m(0))
                    cmd.ExecuteNonQuery()
                End Using
            Next
            Using cmd As New SqlCommand("UPDATE SecurityGroups SET ADSyncTime = @ADSyncTime WHERE SecurityGroupID = @SecurityGroupID", conn)
                cmd.Parameters.AddWithValue("@ADSyncTime", DateTime.Now)
                cmd.Parameters.AddWithValue("@SecurityGroupID", SecurityGroupID)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

End Module
