<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' One test a job of the page, through the started page as a browser uses it.
Public Class PageTests

    ''' <summary>
    ''' Reads group names in row order from the data-key attributes each grid row renders for its
    ''' ClientDataKeyNames, so it sees only the rows of the current page.
    ''' </summary>
    Friend Shared Function Rows(html As String) As String()
        Return Regex.Matches(html, "data-key-SecurityGroupName=""([^""]*)""").Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    Friend Shared Function MenuClick(page As PageClient, groupName As String, item As String) As String
        ' Expects the row's SecurityGroupID, SecurityGroupName and ADSecurityGroup keys adjacent
        ' and in that order, and takes the UniqueID of the first menu after them as that row's
        ' menu.
        Dim row = Regex.Match(page.Html, "data-key-SecurityGroupID=""(\d+)"" data-key-SecurityGroupName=""" & groupName & """ data-key-ADSecurityGroup=""(\d)""[\s\S]*?data-u=""([^""]*)""")
        ' RadMenu splits this argument on & and unescapes both parts, giving the item text and
        ' then the group's name, ID and AD flag joined by commas; the ID is returned for checking
        ' redirects.
        page.PostBack(row.Groups(3).Value, item & "&" & Uri.EscapeDataString(groupName & "," & row.Groups(1).Value & "," & row.Groups(2).Value))
        Return row.Groups(1).Value
    End Function

    <Fact>
    Public Sub ListsGroupsWithDomainAndMemberCount()
        Dim page As New PageClient()
        Assert.Equal("Administrators", Rows(page.Html)(0))
        Assert.Matches("Administrators</a>\s*\(2\)", page.Html)
        Assert.Matches("Domain Admins</a>\s*\(EXAMPLE\)", page.Html)
        Assert.Contains("Listed below are all the Local and Active Directory Security Groups", page.Html)
    End Sub

    <Fact>
    Public Sub ExpandingARowListsItsMembers()
        Dim page As New PageClient()
        ' Expand$0 toggles the first row of the current page and builds its nested view, which
        ' renders only under expanded rows; Mary's absence shows other groups' members stay
        ' hidden.
        page.PostBack("RadGrid1", "Expand$0")
        Assert.Matches("Alice\s+Admin\s+\(EXAMPLE\\admin\)[\s\S]*Rita\s+Reader", page.Html)
        Assert.DoesNotContain("Mary", page.Html)
    End Sub

    <Fact>
    Public Sub SortsByAColumnBothWays()
        Dim page As New PageClient()
        ' The first Sort on a field sets ASC and the second flips it to DESC, kept in the
        ' ViewState that PostBack sends back.
        page.PostBack("RadGrid1", "Sort$SecurityGroupName")
        Dim ascending = Rows(page.Html)
        page.PostBack("RadGrid1", "Sort$SecurityGroupName")
        Assert.Equal("Web Team", Rows(page.Html)(0))
        ' Only the first page is compared, by ordinal order, while the grid sorts strings with
        ' their culture-aware CompareTo, so this holds only for names that order the same both
        ' ways.
        Assert.Equal(ascending.OrderBy(Function(n) n, StringComparer.Ordinal), ascending)
    End Sub

    <Fact>
    Public Sub FiltersByNameAndDescription()
        Dim page As New PageClient()
        ' Filtering happens in the grid's Load, which stores the posted box and returns to page 0.
        ' Finding Developers by dev needs GroupingSettings.CaseSensitive off, as a case-sensitive
        ' test misses it.
        page.PostBack("RadGrid1", "Filter", New Dictionary(Of String, String) From {{"RadGrid1$f$SecurityGroupName", "dev"}})
        Assert.Equal({"Developers"}, Rows(page.Html))
        ' The name box is sent empty because PostBack copies every text input from the last page,
        ' which still holds dev.
        page.PostBack("RadGrid1", "Filter", New Dictionary(Of String, String) From {{"RadGrid1$f$SecurityGroupName", ""}, {"RadGrid1$f$Description", "support"}})
        Assert.Equal({"Help Desk", "Support Partners"}, Rows(page.Html))
    End Sub

    <Fact>
    Public Sub PagesTenGroupsAtATime()
        Dim page As New PageClient()
        Dim first = Rows(page.Html)
        Assert.Equal(10, first.Length)
        page.PostBack("RadGrid1", "Page$1")
        Assert.NotEmpty(Rows(page.Html))
        Assert.Empty(Rows(page.Html).Intersect(first))
    End Sub

    <Fact>
    Public Sub OfflineSiteRedirectsToOffline()
        ' PageClient follows no redirects, so Location holds the target; WithSetting restores the
        ' setting even when the assertion fails.
        WithSetting("WebsiteOnOrOffline", "false", Sub() Assert.Equal("/offline", New PageClient().Location))
    End Sub

    <Fact>
    Public Sub UserWithoutReadPermissionIsDenied()
        Assert.Equal("/admin/accessdenied", New PageClient("EXAMPLE\nobody").Location)
    End Sub

    <Fact>
    Public Sub WithAuthenticationType2OnlyAdministratorsGetMenuItems()
        WithSetting("AuthenticationTypeID", 2,
            Sub()
                Dim admin As New PageClient()
                Assert.DoesNotContain("data-v=""RootMenu""", admin.Html)
                ' Ten Delete items means one for each row of the first page.
                Assert.Equal(10, Regex.Matches(admin.Html, "data-t=""Delete""").Count)
                Dim id = MenuClick(admin, "Help Desk", "Manage Members")
                Assert.Equal("/admin/securitygroups/securitygroupmembership?id=" & id, admin.Location)
                Dim reader As New PageClient("EXAMPLE\reader")
                Assert.DoesNotContain("data-t=""Manage Members""", reader.Html)
            End Sub)
    End Sub

    <Fact>
    Public Sub ManageMembersRedirectsToTheMembershipPage()
        Dim page As New PageClient()
        MenuClick(page, "Finance", "Manage Members")
        Assert.Equal("/admin/securitygroups/securitygroupmembership?id=3", page.Location)
    End Sub

    <Fact>
    Public Sub ManualSynchronizationReadsTheDirectory()
        ' Adds Bob Brown as a member of Sales in the directory before synchronizing, so the checks
        ' below can find him.
        LdapModify("dn: cn=Sales,ou=Groups,dc=example,dc=local" & vbLf & "changetype: modify" & vbLf & "add: member" & vbLf & "member: cn=Bob Brown,ou=Users,dc=example,dc=local" & vbLf)
        Dim page As New PageClient()
        MenuClick(page, "Sales", "Manual Synchronization")
        Assert.Equal("/admin/securitygroups/securitygroupmembership?id=11", page.Location)
        ' After a redirect Html holds only the redirect response, so the page is fetched again
        ' before reading rows or menus.
        page.Open()
        Assert.Matches("Sales</a>\s*\(EXAMPLE\)\s*\(2\)", page.Html)
        ' Expand takes the row's index on the current page, so Sales must be among the first
        ' page's rows.
        page.PostBack("RadGrid1", "Expand$" & Array.IndexOf(Rows(page.Html), "Sales"))
        Assert.Matches("Bob\s+Brown\s+\(EXAMPLE\\bbrown\)", page.Html)
    End Sub

    <Fact>
    Public Sub DeleteIsRefusedWhilePasswordsAreAssigned()
        Dim page As New PageClient()
        MenuClick(page, "Administrators", "Delete")
        ' VB literals have no escapes, so this looks for backslash, r, backslash, n written out in
        ' the page.
        Assert.Contains("This Security Group cannot be deleted - there are passwords assigned to it.\r\n\r\nTo assign", page.Html)
        Assert.Contains("Administrators", Rows(page.Html))
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheGroupAndAuditsIt()
        Dim page As New PageClient()
        MenuClick(page, "Auditors", "Delete")
        Assert.Contains("The LocalSecurityGroup with Security Group Name: Auditors has been removed.", page.Html)
        Assert.DoesNotContain("Auditors", Rows(page.Html))
        Assert.Equal("EXAMPLE\admin", CStr(Scalar("SELECT UserID FROM AuditLog WHERE AuditEventType = 'LocalSecurityGroupDeleted' AND AuditEventDescription = 'Security Group Name: Auditors'")))
    End Sub

    <Fact>
    Public Sub SynchronizationAndDeleteAreRefusedToAUserWithoutAdministratorPermission()
        Dim page As New PageClient("EXAMPLE\reader")
        MenuClick(page, "Sales", "Manual Synchronization")
        Assert.Equal("/admin/accessdenied", page.Location)
        page.Open()
        MenuClick(page, "Managers", "Delete")
        Assert.Equal("/admin/accessdenied", page.Location)
        Assert.Contains("Managers", Rows(New PageClient().Html))
    End Sub

    <Fact>
    Public Sub ToggleShowsAndHidesTheIDColumn()
        Dim page As New PageClient()
        Assert.DoesNotContain(">SecurityGroupID<", page.Html)
        ' A postback with no argument from the toggle button; the header text appears because the
        ' grid renders header cells only for visible columns.
        page.PostBack("ToggleIDsButton")
        Assert.Contains(">SecurityGroupID<", page.Html)
        page.PostBack("ToggleIDsButton")
        Assert.DoesNotContain(">SecurityGroupID<", page.Html)
    End Sub

    <Theory>
    <InlineData("Add Local Security Group", "manage.aspx")>
    <InlineData("Add AD Security Group", "addadsg.aspx")>
    <InlineData("Clone Permissions", "clonesecuritypermissions.aspx")>
    <InlineData("Debug AD Security Groups", "debugadsecuritygroup.aspx")>
    <InlineData("Debug AD Sync Data", "debugadsync.aspx")>
    <InlineData(">Finance<", "manage.aspx?id=3")>
    <InlineData(">Domain Admins<", "addadsg.aspx?id=9")>
    Public Sub LinksRedirect(text As String, target As String)
        Dim page As New PageClient()
        ' PostBackOf matches the __doPostBack call just before the given text, so >Finance< pins
        ' it to a link whose text is exactly Finance.
        Dim link = page.PostBackOf(text)
        page.PostBack(link(0), link(1))
        Assert.Equal("/admin/securitygroups/" & target, page.Location)
    End Sub

    <Fact>
    Public Sub SavedGridLayoutComesBackAndResetForgetsIt()
        Dim page As New PageClient("EXAMPLE\reader")
        page.PostBack("GridActionsComboBox", "", New Dictionary(Of String, String) From {{"GridActionsComboBox", "20"}})
        ' Holds only while there are at most 20 groups, all shown on one page after choosing 20.
        Assert.Equal(Scalar("SELECT COUNT(*) FROM SecurityGroups"), Rows(page.Html).Length)
        page.PostBack("RadGrid1", "Sort$SecurityGroupName")
        page.PostBack("RadGrid1", "Sort$SecurityGroupName")
        page.PostBack("GridActionsComboBox", "", New Dictionary(Of String, String) From {{"GridActionsComboBox", "Save"}})
        ' A new client starts a new session for the same user, so the descending order and larger
        ' page can only come from the saved layout.
        Dim again As New PageClient("EXAMPLE\reader")
        Assert.Equal("Web Team", Rows(again.Html)(0))
        Assert.True(Rows(again.Html).Length > 10)
        again.PostBack("GridActionsComboBox", "", New Dictionary(Of String, String) From {{"GridActionsComboBox", "10"}})
        Assert.Equal(10, Rows(again.Html).Length)
        ' Passes only if choosing 10 left no saved layout, since another new client sees the
        ' default order again.
        Assert.Equal("Administrators", Rows(New PageClient("EXAMPLE\reader").Html)(0))
    End Sub

End Class
