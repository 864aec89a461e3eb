' The rules and branches that the page's jobs rest on.
Public Class RuleTests

    <Fact>
    Public Sub DeletingAnADGroupIsAuditedAsSuch()
        Dim page As New PageClient()
        ' Filters the grid to the one group's name before its row menu is used.
        page.PostBack("RadGrid1", "Filter", New Dictionary(Of String, String) From {{"RadGrid1$f$SecurityGroupName", "Server Operators"}})
        PageTests.MenuClick(page, "Server Operators", "Delete")
        Assert.Contains("The ADSecurityGroup with Security Group Name: Server Operators has been removed.", page.Html)
        ' The audit row must carry the event type and the group name in the given description
        ' format.
        Assert.Equal(1, Scalar("SELECT COUNT(*) FROM AuditLog WHERE AuditEventType = 'ADSecurityGroupDeleted' AND AuditEventDescription = 'Security Group Name: Server Operators'"))
        ' Checks that the stored group row is gone, not only hidden from the grid.
        Assert.Equal(0, Scalar("SELECT COUNT(*) FROM SecurityGroups WHERE SecurityGroupID = 10"))
    End Sub

    <Fact>
    Public Sub SynchronizationDropsMembersThatLeftTheDirectoryGroup()
        ' Sends an LDIF modify record, with each line ended by a line feed, that removes the
        ' member from the directory group.
        LdapModify("dn: cn=Domain Admins,ou=Groups,dc=example,dc=local" & vbLf & "changetype: modify" & vbLf & "delete: member" & vbLf & "member: cn=Alice Admin,ou=Users,dc=example,dc=local" & vbLf)
        Dim page As New PageClient()
        PageTests.MenuClick(page, "Domain Admins", "Manual Synchronization")
        ' Zero rows means the sync dropped the stored membership, so this test relies on that user
        ' being the group's only stored member.
        Assert.Equal(0, Scalar("SELECT COUNT(*) FROM SecurityGroupsMembership WHERE SecurityGroupID = 9"))
        ' The sync must also move the group's ADSyncTime past the fixed cutoff.
        Assert.True(CDate(Scalar("SELECT ADSyncTime FROM SecurityGroups WHERE SecurityGroupID = 9")) > #12/1/2026 8:00:00 AM#)
    End Sub

    <Fact>
    Public Sub SynchronizingALocalGroupChangesNothing()
        Dim page As New PageClient()
        PageTests.MenuClick(page, "Developers", "Manual Synchronization")
        ' For a local group the click only redirects to its membership page, and its two stored
        ' members stay unchanged.
        Assert.Equal("/admin/securitygroups/securitygroupmembership?id=4", page.Location)
        Assert.Equal(2, Scalar("SELECT COUNT(*) FROM SecurityGroupsMembership WHERE SecurityGroupID = 4"))
    End Sub

    <Fact>
    Public Sub AFilterThatMatchesNothingShowsNoRows()
        Dim page As New PageClient()
        page.PostBack("RadGrid1", "Filter", New Dictionary(Of String, String) From {{"RadGrid1$f$SecurityGroupName", "no such group"}})
        Assert.Empty(PageTests.Rows(page.Html))
        Assert.Contains("No records to display.", page.Html)
    End Sub

    <Fact>
    Public Sub RowHoverFollowsTheUsersPreference()
        Assert.Contains("rgHoveredRow", New PageClient("EXAMPLE\admin").Html)
        ' Style blocks are stripped first, so only the row markup, not the CSS text, is checked
        ' for the class name.
        Assert.DoesNotContain("rgHoveredRow", Regex.Replace(New PageClient("EXAMPLE\reader").Html, "<style[\s\S]*?</style>", ""))
    End Sub

End Class
