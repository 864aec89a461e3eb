Imports System.DirectoryServices.AccountManagement
Imports System.DirectoryServices
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports Telerik.Web.UI
Imports System.Net.Mail
Imports System.Drawing
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.Mail


Partial Class admin_securitygroups_default
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Init runs after FrameworkInitialize has built the tree, so RadGrid1 exists here. The row
    ''' hover style set in markup is replaced by the user's setting from SessionManager.
    ''' </summary>
    Protected Sub Page_Init(sender As Object, e As System.EventArgs) Handles Me.Init

        RadGrid1.ClientSettings.EnableRowHoverStyle = SessionManager.EnableVisualHoverEffectsInOverviewPage

    End Sub

    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        ' Guarantees ShowID holds "false" or "true" before the click handlers and
        ' RadGrid1_PreRender compare it.
        If Session("ShowID") Is Nothing Then
            Session("ShowID") = "false"
        End If

        ' Response.Redirect ends the response by default, so none of the later checks or the
        ' layout load run once a redirect happens.
        If WebsiteOnOrOffline = "false" Then
            Response.Redirect("/offline")
        End If

        If SecurityGroupsRead = "False" Then
            Response.Redirect("/admin/accessdenied")
        End If

        ' The saved layout is applied only on the first request. Postbacks keep whatever page size
        ' and sort order the user has chosen since then.
        If Not IsPostBack Then
            Dim layout As DataTable = SqlDataLayer.GetDataTable("SELECT PageSize, SortExpression FROM GridLayouts WHERE UserID = @UserID AND PageName = @PageName", "@UserID", SqlDataLayer.CurrentUserID, "@PageName", "SecurityGroups")
            If layout.Rows.Count > 0 Then
                ' A stored page size of 0 turns paging off through SetGridPageSize, restoring the
                ' all-records layout.
                SetGridPageSize(layout.Rows(0)("PageSize"))
                RadGrid1.MasterTableView.SortExpressions.AddSortExpression(layout.Rows(0)("SortExpression").ToString())
            End If
        End If

    End Sub


    ''' <summary>
    ''' Raised whenever the grid needs data, including after Rebind. The stored procedure's full
    ''' result is bound as a DataTable, so the grid pages, sorts and filters it in memory.
    ''' </summary>
    Protected Sub RadGrid1_NeedDataSource(sender As Object, e As GridNeedDataSourceEventArgs) Handles RadGrid1.NeedDataSource

        Dim dt As DataTable
        Dim sqlCommand As SqlCommand
        Dim sqlDataAdapter As SqlDataAdapter
        Dim objUserSecuritySQL As New UserSecuritySQL()

        sqlCommand = New SqlCommand("spSecurityGroups_GetAll", New SqlConnection(ApplicationConfig.ConnectionString))
        sqlCommand.CommandType = CommandType.StoredProcedure

        dt = New DataTable
        sqlDataAdapter = New SqlDataAdapter(sqlCommand)
        sqlDataAdapter.Fill(dt)

        RadGrid1.DataSource = dt

        Dim ids As String = objUserSecuritySQL.GetSecurityGroupIDsCurrentUserHasReadAccessTo()

        ' The grid is hidden only when both conditions hold: the procedure returned no rows and
        ' the ID string equals "999999".
        If dt.Rows.Count = 0 And ids = "999999" Then
            RadGrid1.Visible = False
        End If

    End Sub


    Protected Sub RadGrid1_PreRender(sender As Object, e As System.EventArgs) Handles RadGrid1.PreRender

        ' Runs before each render, so the ID column follows the session value after toggles and
        ' rebinds alike.
        RadGrid1.MasterTableView.GetColumn("SecurityGroupID").Visible = (Session("ShowID") = "true")

        Dim securityGroupIDLabel As Label = CType(RadGrid1.FindControl("Label1"), Label)
        If securityGroupIDLabel IsNot Nothing AndAlso securityGroupIDLabel.Text = "" Then
            ' This hides the expansion arrow image if no records to display
            RadGrid1.MasterTableView.Items(0).Expanded = True
            RadGrid1.MasterTableView.ExpandItem(0)
        End If


        ' When AuthenticationTypeID is 2, every row's menu is cleared. The same three items are
        ' added back only for users whose SecurityGroupsAdministrator permission is "True", so
        ' other users get an empty menu. For any other authentication type the items from the
        ' template remain.
        For Each dataItem As GridDataItem In RadGrid1.MasterTableView.Items
            Dim menu As RadMenu = CType(dataItem("ActionsColumn").FindControl("RadMenu1"), RadMenu)
            If AuthenticationTypeID = 2 Then
                menu.EnableViewState = False
                menu.Items.Clear()

                Dim SecurityGroupsAdministrator As String = SqlDataLayer.CheckUserPermission("SecurityGroupsAdministrator")

                If SecurityGroupsAdministrator = "True" Then
                    menu.EnableViewState = False
                    menu.Items.Clear()

                    Dim itemManageMembers As New RadMenuItem
                    itemManageMembers.ApplyStyleSheetSkin(Page)
                    itemManageMembers.FocusedCssClass = "BaseColor"
                    itemManageMembers.Text = "Manage Members"
                    itemManageMembers.ImageUrl = "~/images/black-user-accounts-16.png"
                    itemManageMembers.Attributes.Add("style", "cursor: pointer;")
                    menu.Items.Add(itemManageMembers)

                    Dim itemManualSynchronization As New RadMenuItem
                    itemManualSynchronization.ApplyStyleSheetSkin(Page)
                    itemManualSynchronization.FocusedCssClass = "BaseColor"
                    itemManualSynchronization.Text = "Manual Synchronization"
                    itemManualSynchronization.ImageUrl = "~/images/black-sync-16.png"
                    itemManualSynchronization.Attributes.Add("style", "cursor: pointer;")
                    menu.Items.Add(itemManualSynchronization)

                    Dim itemDelete As New RadMenuItem
                    itemDelete.ApplyStyleSheetSkin(Page)
                    itemDelete.FocusedCssClass = "BaseColor"
                    itemDelete.Text = "Delete"
                    itemDelete.ImageUrl = "~/images/black-delete-16.png"
                    itemDelete.Attributes.Add("style", "cursor: pointer;")
                    menu.Items.Add(itemDelete)
                End If
            End If
        Next

    End Sub


    Protected Sub RadMenu1_ItemClick(ByVal sender As Object, ByVal e As RadMenuEventArgs)

        ' Value is split on commas and used as fields(0) group name, fields(1) group ID and
        ' fields(2) directory flag. For example, "Admins,17,1" deletes group 17 and logs it as a
        ' directory group.
        Dim fields As String() = e.Item.Value.ToString().Split(","c)

        If e.Item.Text = "Manage Members" Then
            Response.Redirect("/admin/securitygroups/securitygroupmembership?id=" & fields(1))
        End If

        If e.Item.Text = "Manual Synchronization" Then
            ' The permission is checked again on the server before synchronizing. The redirect
            ' ends the response, so the sync never runs for users without it.
            If SqlDataLayer.CheckUserPermission("SecurityGroupsAdministrator") = "False" Then
                Response.Redirect("/admin/accessdenied")
            End If
            SyncADSecurityGroupMembership(Convert.ToInt32(fields(1)), SecurityGroupName, PasswordID)
            Response.Redirect("/admin/securitygroups/securitygroupmembership?id=" & fields(1))
        End If

        If e.Item.Text = "Delete" Then
            ' The same server-side permission check as for synchronization, done before any
            ' database work.
            If SqlDataLayer.CheckUserPermission("SecurityGroupsAdministrator") = "False" Then
                Response.Redirect("/admin/accessdenied")
            End If

            Dim connectionString As String = ApplicationConfig.ConnectionString
            Dim pageMessage As String


            ' The connection is opened and closed around each command, and Using disposes it even
            ' if a command throws.
            Using sqlConnection As SqlConnection = New SqlConnection(connectionString)
                Dim sqlCmd As SqlCommand = New SqlCommand("spSecurityGroups_CountPasswords", sqlConnection)
                sqlCmd.CommandTimeout = 0

                Dim returnValue As Integer

                sqlCmd.CommandType = CommandType.StoredProcedure
                sqlCmd.Parameters.Add(New SqlParameter("@SecurityGroupID", fields(1)))

                sqlConnection.Open()
                returnValue = sqlCmd.ExecuteScalar()
                sqlConnection.Close()

                ' Any nonzero password count blocks the delete and shows an alert; no rows change.
                If Not (returnValue = 0) Then
                    pageMessage = "This Security Group cannot be deleted - there are passwords assigned to it." + vbNewLine + vbNewLine + "To assign the passwords to a different Security Group, perform a search for all passwords in any of the folders tied to this Security Group."
                    RadAjaxManager1.Alert(pageMessage)
                Else
                    sqlCmd = New SqlCommand("spSecurityGroups_Delete", sqlConnection)
                    sqlCmd.CommandType = CommandType.StoredProcedure
                    sqlCmd.CommandTimeout = 0
                    sqlCmd.Parameters.Add(New SqlParameter("@SecurityGroupID", fields(1)))
                    sqlCmd.Parameters.Add(New SqlParameter("@SecurityGroupName", fields(0)))

                    sqlConnection.Open()
                    sqlCmd.ExecuteNonQuery()
                    sqlConnection.Close()

                    ' A directory flag of "1" selects the directory audit event type. Any other
                    ' value is logged as a local group deletion.
                    If fields(2) = "1" Then
                        AuditLogEventArgs.AuditEventType = "ADSecurityGroupDeleted"
                    Else
                        AuditLogEventArgs.AuditEventType = "LocalSecurityGroupDeleted"
                    End If

                    AuditLogEventArgs.AuditEventDescription = "Security Group Name: " & fields(0)
                    AuditLogEventArgs.AuditLogEvent(Nothing, e)

                    ' The grid is rebound so the deleted row is gone before the alert is shown.
                    RadGrid1.Rebind()


                    ' Example: "ADSecurityGroupDeleted" with "Deleted" removed gives "The
                    ' ADSecurityGroup with Security Group Name: Admins has been removed."
                    pageMessage = "The " & Replace(AuditLogEventArgs.AuditEventType, "Deleted", "") + " with Security Group Name: " & fields(0) & " has been removed."
                    RadAjaxManager1.Alert(pageMessage)
                End If
            End Using

        End If

    End Sub


    Protected Sub RadGrid1_ItemCommand(ByVal sender As Object, ByVal e As GridCommandEventArgs) Handles RadGrid1.ItemCommand
        If e.CommandName = "EditSecurityGroup" Then
            ' Example: "1¿17" redirects to addadsg.aspx?id=17, and "0¿17" redirects to
            ' manage.aspx?id=17.
            Dim fields As String() = e.CommandArgument.ToString().Split("¿"c)
            If fields(0) = "1" Then
                Response.Redirect("addadsg.aspx?id=" & fields(1))
            Else
                Response.Redirect("manage.aspx?id=" & fields(1))
            End If
        End If
    End Sub


    Protected Sub GridActionsComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As RadComboBoxSelectedIndexChangedEventArgs) Handles GridActionsComboBox.SelectedIndexChanged
        ' The stored layout is deleted on every selection. Save therefore replaces the old row,
        ' and any reset option leaves no saved layout behind.
        SqlDataLayer.ExecuteScalar("DELETE FROM GridLayouts WHERE UserID = @UserID AND PageName = @PageName", "@UserID", SqlDataLayer.CurrentUserID, "@PageName", "SecurityGroups")

        If GridActionsComboBox.SelectedValue = "Save" Then
            ' When paging is off, 0 is stored, which Page_Load later turns back into the
            ' all-records layout.
            SqlDataLayer.ExecuteScalar("INSERT INTO GridLayouts (UserID, PageName, PageSize, SortExpression) VALUES (@UserID, @PageName, @PageSize, @SortExpression)", "@UserID", SqlDataLayer.CurrentUserID, "@PageName", "SecurityGroups",
                "@PageSize", If(RadGrid1.AllowPaging, RadGrid1.PageSize, 0), "@SortExpression", RadGrid1.MasterTableView.SortExpressions.GetSortString())
        Else
            ' Resetting the page size also drops the current sort order.
            RadGrid1.MasterTableView.SortExpressions.Clear()
            SetGridPageSize(GridActionsComboBox.SelectedValue)
        End If

        RadGrid1.Rebind()
    End Sub


    ' A page size of 0 shows all records on one page.
    Private Sub SetGridPageSize(ByVal pageSize As Integer)
        ' Example: 30 turns paging on with PageSize 30; 0 turns paging off and leaves PageSize
        ' unchanged.
        RadGrid1.AllowPaging = pageSize > 0
        If pageSize > 0 Then
            RadGrid1.PageSize = pageSize
        End If
    End Sub


    Protected Sub ClonePermissionsButton_OnClick(ByVal sender As Object, ByVal e As EventArgs) Handles ClonePermissionsButton.Click
        Response.Redirect("clonesecuritypermissions.aspx")
    End Sub

    Protected Sub AddLocalSGButton_OnClick(ByVal sender As Object, ByVal e As EventArgs) Handles AddLocalSGButton.Click
        Response.Redirect("manage.aspx")
    End Sub


    Protected Sub AddADSGButton_OnClick(ByVal sender As Object, ByVal e As EventArgs) Handles AddADSGButton.Click
        Response.Redirect("addadsg.aspx")
    End Sub


    Protected Sub ToggleIDsButton_OnClick(ByVal sender As Object, ByVal e As EventArgs) Handles ToggleIDsButton.Click
        ' Flips the session value. The rebind triggers RadGrid1_PreRender, which applies it to the
        ' ID column.
        If Session("ShowID") = "false" Then
            Session("ShowID") = "true"
        Else
            Session("ShowID") = "false"
        End If

        RadGrid1.Rebind()
    End Sub


    Protected Sub DebugGroupMembershipButton_OnClick(ByVal sender As Object, ByVal e As EventArgs) Handles DebugGroupMembershipButton.Click
        Response.Redirect("debugadsecuritygroup.aspx")
    End Sub


    Protected Sub DebugSyncDataButton_OnClick(ByVal sender As Object, ByVal e As EventArgs) Handles DebugSyncDataButton.Click
        Response.Redirect("debugadsync.aspx")
    End Sub


End Class
