Imports System.Collections.Specialized
Imports System.Globalization
Imports System.Web
Imports System.Web.Compilation
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports Telerik.Web.UI

Namespace ASP

    ''' <summary>
    ''' Page class that assembles the security groups page's control tree in code. It inherits the
    ''' code-behind class, so the handlers there reach controls through the fields these build
    ''' methods assign. Implementing IRequiresSessionState gives each request read and write session
    ''' access, which the intro text and the ID column toggle both depend on.
    ''' </summary>
    Public Class admin_securitygroups_default_aspx
        Inherits Global.admin_securitygroups_default
        Implements System.Web.SessionState.IRequiresSessionState

        ''' <summary>
        ''' Shared by every instance of this page in the application domain. The first constructor
        ''' sets it after loading the string resource and the file dependency list, and later
        ''' instances reuse both.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' String resource that holds static markup for the page. FrameworkInitialize registers it
        ''' at offset 0, so the resource-based writes in __Render__control5 and the literal in
        ''' __BuildControlRadCodeBlock1 can read byte ranges from it.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Wrapped dependency list for the markup file and its code-behind file. It is attached to
        ''' every request in FrameworkInitialize, so a change to either file is tracked as a
        ''' dependency of this page.
        ''' </summary>
        Private Shared __fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            ' Fixes the app-relative path, so ~ URLs and the dependency entries below resolve
            ' against this page no matter how the class is reached.
            Me.AppRelativeVirtualPath = "~/admin/securitygroups/default.aspx"
            ' Only the first construction reads the resource and builds the dependency list. The
            ' flag is set last, after both shared fields already hold values.
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' VB sizes arrays by upper bound, so dependencies(1) has two slots: index 0 for
                ' the markup and index 1 for the code-behind.
                Dim dependencies(1) As String
                dependencies(0) = "~/admin/securitygroups/default.aspx"
                dependencies(1) = "~/admin/securitygroups/default.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
        End Sub

        ''' <summary>
        ''' Returning False turns off name-based event wiring. Page_Init, Page_Load and the other
        ''' code-behind handlers run only because they carry Handles clauses, and RadMenu1_ItemClick
        ''' runs only because __BuildControl__control20 attaches it with AddHandler.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As HtmlLink
            ' Theme stylesheet for the page. The ~ in Href is resolved against the application
            ' root when the head renders.
            Dim stylesheetLink As New HtmlLink()
            stylesheetLink.Href = "~/App_Themes/stylesheet-8000.css"
            ' rel and type go through the attribute accessor, so they are emitted verbatim as HTML
            ' attributes on the link tag.
            CType(stylesheetLink, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(stylesheetLink, IAttributeAccessor).SetAttribute("type", "text/css")
            Return stylesheetLink
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As HtmlLink
            Dim menuStylesheetLink As New HtmlLink()
            ' Second stylesheet, for the menu's Metro look, linked after the theme stylesheet so
            ' that its rules come later in the cascade.
            menuStylesheetLink.Href = "~/App_Themes/Menu.Metro.css"
            CType(menuStylesheetLink, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(menuStylesheetLink, IAttributeAccessor).SetAttribute("type", "text/css")
            Return menuStylesheetLink
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As HtmlTitle
            ' Title element created with no text; nothing in this build sets one.
            Dim pageTitle As New HtmlTitle()
            Return pageTitle
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllitHead() As Literal
            ' Head placeholder exposed through the litHead field. A Literal renders only the text
            ' assigned to it, so it adds nothing to the head until something sets its Text.
            Dim headLiteral As New Literal()
            litHead = headLiteral
            headLiteral.ID = "litHead"
            Return headLiteral
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As RadCodeBlock
            ' Code block with a render delegate instead of child controls. Its whole output comes
            ' from __Render__control5 at render time, which lets a server-computed URL appear
            ' inside otherwise static head content.
            Dim codeBlock As New RadCodeBlock()
            codeBlock.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__Render__control5))
            Return codeBlock
        End Function

        ''' <summary>
        ''' Writes static text in two slices around a computed URL. First come 349 bytes from offset
        ''' 0 (bytes 0 to 348), then the sprite URL, then 440 bytes from offset 349 (bytes 349 to
        ''' 788). RadCodeBlock1 starts reading at 789 = 349 + 440, so the ranges follow one another
        ''' without gaps or overlap. Changing any length shifts every later offset.
        ''' </summary>
        Private Sub __Render__control5(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            Me.WriteUTF8ResourceString(__w, 0, 349, True)
            ' The sprite URL is resolved on each request from the grid's embedded Metro skin
            ' resources. This gives the text around it a URL that is valid for the current page.
            __w.Write(Telerik.Web.SkinRegistrar.GetWebResourceUrl(Me.Page, GetType(RadGrid), "Telerik.Web.UI.Skins.Metro.Common.radActionsSprite.png"))
            Me.WriteUTF8ResourceString(__w, 349, 440, True)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadCodeBlock1() As RadCodeBlock
            Dim codeBlock As New RadCodeBlock()
            RadCodeBlock1 = codeBlock
            codeBlock.ID = "RadCodeBlock1"
            Dim parser As IParserAccessor = codeBlock
            ' All of this code block's content is one resource-backed literal of 1623 bytes
            ' starting at offset 789. It has no bound values or render logic of its own.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(789, 1623, True))
            Return codeBlock
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlHead1() As HtmlHead
            ' Builds the head in a fixed order: theme stylesheet, menu stylesheet, script
            ' includes, title, the litHead placeholder, the sprite code block and then the
            ' resource code block. Children render in the order they are added, so reordering
            ' these calls changes the order of the emitted tags.
            Dim pageHead As New HtmlHead("head")
            Head1 = pageHead
            pageHead.ID = "Head1"
            Dim stylesheetLink As HtmlLink = Me.__BuildControl__control2()
            Dim menuStylesheetLink As HtmlLink
            Dim pageTitle As HtmlTitle
            Dim headLiteral As Literal
            Dim spriteCodeBlock As RadCodeBlock
            Dim scriptCodeBlock As RadCodeBlock
            Dim parser As IParserAccessor = pageHead
            parser.AddParsedSubObject(stylesheetLink)
            menuStylesheetLink = Me.__BuildControl__control3()
            parser.AddParsedSubObject(menuStylesheetLink)
            ' Script includes are plain literal text with root-relative paths. Unlike the ~
            ' stylesheet hrefs they are not rewritten by the server, and they load in this order,
            ' jQuery first.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<script type=""text/javascript"" src=""/App_JScript/jquery-1.9.1.min.js""></script>" & vbCrLf & "<script type=""text/javascript"" src=""/App_JScript/cs_library-8136.min.js""></script>" & vbCrLf))
            pageTitle = Me.__BuildControl__control4()
            parser.AddParsedSubObject(pageTitle)
            headLiteral = Me.__BuildControllitHead()
            parser.AddParsedSubObject(headLiteral)
            spriteCodeBlock = Me.__BuildControl__control5()
            parser.AddParsedSubObject(spriteCodeBlock)
            scriptCodeBlock = Me.__BuildControlRadCodeBlock1()
            parser.AddParsedSubObject(scriptCodeBlock)
            Return pageHead
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadScriptManager1() As RadScriptManager
            ' Script manager for the AJAX controls. It is built first inside the form, ahead of
            ' the AJAX manager and panel that rely on it.
            Dim scriptManager As New RadScriptManager()
            RadScriptManager1 = scriptManager
            scriptManager.ID = "RadScriptManager1"
            ' AsyncPostBackTimeout is measured in seconds, so 3600 lets an asynchronous postback
            ' run for up to one hour before the client stops waiting.
            scriptManager.AsyncPostBackTimeout = 3600
            Return scriptManager
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As AjaxUpdatedControl
            Dim updatedControl As New AjaxUpdatedControl()
            ' Names RadGrid1 as the control whose markup is refreshed when the setting fires.
            updatedControl.ControlID = "RadGrid1"
            Return updatedControl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control8(ByVal __ctrl As AjaxUpdatedControlsCollection)
            Dim updatedControl As AjaxUpdatedControl = Me.__BuildControl__control9()
            __ctrl.Add(updatedControl)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As AjaxSetting
            Dim setting As New AjaxSetting()
            ' RadGrid1 is both the initiator and the updated control. Paging, sorting, filtering
            ' and row expansion inside the grid therefore refresh only the grid through AJAX
            ' instead of reloading the whole page.
            setting.AjaxControlID = "RadGrid1"
            Me.__BuildControl__control8(setting.UpdatedControls)
            Return setting
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control6(ByVal __ctrl As AjaxSettingsCollection)
            Dim setting As AjaxSetting = Me.__BuildControl__control7()
            __ctrl.Add(setting)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadAjaxManager1() As RadAjaxManager
            Dim ajaxManager As New RadAjaxManager()
            RadAjaxManager1 = ajaxManager
            ' Skin from the page theme is applied before the ID and settings are set, so the
            ' explicit values below take precedence.
            ajaxManager.ApplyStyleSheetSkin(Me)
            ajaxManager.ID = "RadAjaxManager1"
            ' The timeout is passed through the attribute accessor as the string "3600", not
            ' through a typed property.
            CType(ajaxManager, IAttributeAccessor).SetAttribute("AsyncPostBackTimeout", "3600")
            ' Registers one AJAX setting, built through the chain control6, control7, control8,
            ' control9.
            Me.__BuildControl__control6(ajaxManager.AjaxSettings)
            Return ajaxManager
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlImage2() As Image
            Dim titleImage As New Image()
            Image2 = titleImage
            titleImage.ApplyStyleSheetSkin(Me)
            titleImage.ID = "Image2"
            ' Icon to the left of the "Security Groups" title, aligned to the text baseline.
            titleImage.ImageUrl = "~/images/black-security-groups-16.png"
            titleImage.ImageAlign = ImageAlign.Baseline
            Return titleImage
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadCodeBlock2() As RadCodeBlock
            Dim codeBlock As New RadCodeBlock()
            RadCodeBlock2 = codeBlock
            codeBlock.ID = "RadCodeBlock2"
            codeBlock.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__RenderRadCodeBlock2))
            Return codeBlock
        End Function

        ''' <summary>
        ''' Intro sentence chosen at render time from the session flag "FormsBasedAuthentication".
        ''' When the flag equals True, only local groups are mentioned; otherwise the text covers
        ''' local and directory groups. Because the check runs during render, it reflects the
        ''' session value at that moment, not at build time.
        ''' </summary>
        Private Sub __RenderRadCodeBlock2(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            __w.Write(vbCrLf & "    ")
            If HttpContext.Current.Session("FormsBasedAuthentication") = True Then
                __w.Write(vbCrLf & "        Listed below are all the Local Security Groups added to Passwordstate." & vbCrLf & "    ")
            Else
                __w.Write(vbCrLf & "        Listed below are all the Local and Active Directory Security Groups added to Passwordstate." & vbCrLf & "    ")
            End If
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlImage3() As Image
            ' Legend icon for local groups, fixed at 12 by 12 pixels to match the per-row icons in
            ' the name column.
            Dim localGroupImage As New Image()
            Image3 = localGroupImage
            localGroupImage.ApplyStyleSheetSkin(Me)
            localGroupImage.ID = "Image3"
            localGroupImage.ImageUrl = "~/images/securitygroupslocal.png"
            localGroupImage.ImageAlign = ImageAlign.NotSet
            localGroupImage.Height = New Unit(12.0, UnitType.Pixel)
            localGroupImage.Width = New Unit(12.0, UnitType.Pixel)
            Return localGroupImage
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlImage4() As Image
            ' Legend icon for directory groups. It uses the same image the name column shows for
            ' rows whose ADSecurityGroup is "1".
            Dim directoryGroupImage As New Image()
            Image4 = directoryGroupImage
            directoryGroupImage.ApplyStyleSheetSkin(Me)
            directoryGroupImage.ID = "Image4"
            directoryGroupImage.ImageUrl = "~/images/securitygroups.png"
            directoryGroupImage.ImageAlign = ImageAlign.NotSet
            directoryGroupImage.Height = New Unit(12.0, UnitType.Pixel)
            directoryGroupImage.Width = New Unit(12.0, UnitType.Pixel)
            Return directoryGroupImage
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlAD_UI1() As HtmlGenericControl
            ' The directory-group legend gets its own span with ID AD_UI1, so it can be addressed
            ' apart from the local-group legend beside it.
            Dim span As New HtmlGenericControl("span")
            AD_UI1 = span
            span.ID = "AD_UI1"
            Dim directoryGroupImage As Image
            Dim parser As IParserAccessor = span
            parser.AddParsedSubObject(New LiteralControl("&nbsp;&nbsp;"))
            directoryGroupImage = Me.__BuildControlImage4()
            parser.AddParsedSubObject(directoryGroupImage)
            parser.AddParsedSubObject(New LiteralControl(" Active Directory Security Group"))
            Return span
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control12() As Label
            ' Label inside the nested view. Visible False keeps it out of the rendered HTML, but
            ' its Text still receives SecurityGroupID during binding. RadGrid1_PreRender and
            ' __ExtractValues__control11 both read that Text.
            Dim idLabel As New Label()
            idLabel.TemplateControl = Me
            idLabel.ApplyStyleSheetSkin(Me)
            idLabel.ID = "Label1"
            idLabel.Visible = False
            AddHandler idLabel.DataBinding, AddressOf Me.__DataBinding__control12
            Return idLabel
        End Function

        Public Sub __DataBinding__control12(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As GridItem
            Dim idLabel As Label = CType(sender, Label)
            container = CType(idLabel.BindingContainer, GridItem)
            ' Text is set only when the page has a current data item. With none, Text stays empty,
            ' which is the case RadGrid1_PreRender tests for.
            If Me.Page.GetDataItem() IsNot Nothing Then
                ' Me.Eval reads from the page's current data item, which during this binding is
                ' the parent grid row. The value is converted with the current culture, so 17
                ' becomes "17".
                idLabel.Text = Convert.ToString(Me.Eval("SecurityGroupID"), CultureInfo.CurrentCulture)
            End If
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As Image
            Dim memberImage As New Image()
            ' Per-member icon in each repeater row. The inline style fixes it at 12 pixels and
            ' centers it vertically on the text line.
            memberImage.TemplateControl = Me
            memberImage.ApplyStyleSheetSkin(Me)
            memberImage.ID = "SecurityGroupImage2"
            memberImage.BorderWidth = New Unit(0.0, UnitType.Pixel)
            memberImage.ImageUrl = "~/images/useraccount.png"
            CType(memberImage, IAttributeAccessor).SetAttribute("Style", "vertical-align: middle; width: 12px; height: 12px;")
            Return memberImage
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control16() As DataBoundLiteralControl
            ' DataBoundLiteralControl(4, 3) alternates four static strings with three bound
            ' strings: static 0, FirstName, static 1, Surname, static 2 ending in "(", UserID,
            ' then static 3 starting with ")". A member row therefore reads FirstName Surname
            ' (UserID) and closes the div opened in __BuildControl__control14.
            Dim memberLiteral As New DataBoundLiteralControl(4, 3)
            memberLiteral.TemplateControl = Me
            memberLiteral.SetStaticString(0, vbCrLf & "                     ")
            memberLiteral.SetStaticString(1, " " & vbCrLf & "                     ")
            memberLiteral.SetStaticString(2, " " & vbCrLf & "                     (")
            memberLiteral.SetStaticString(3, ") " & vbCrLf & "                     <br />" & vbCrLf & "                </div>" & vbCrLf & vbCrLf & "          ")
            AddHandler memberLiteral.DataBinding, AddressOf Me.__DataBind__control16
            Return memberLiteral
        End Function

        ''' <summary>
        ''' Values come from the RepeaterItem's DataItem, which is one row of SqlDataSource2's
        ''' members query. Each value is HTML-encoded before insertion, so a name containing &lt; or
        ''' &amp; shows as text.
        ''' </summary>
        Public Sub __DataBind__control16(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As RepeaterItem
            Dim memberLiteral As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            container = CType(memberLiteral.BindingContainer, RepeaterItem)
            memberLiteral.SetDataBoundString(0, Convert.ToString(HttpUtility.HtmlEncode(DataBinder.Eval(container.DataItem, "FirstName")), CultureInfo.CurrentCulture))
            memberLiteral.SetDataBoundString(1, Convert.ToString(HttpUtility.HtmlEncode(DataBinder.Eval(container.DataItem, "Surname")), CultureInfo.CurrentCulture))
            memberLiteral.SetDataBoundString(2, Convert.ToString(HttpUtility.HtmlEncode(DataBinder.Eval(container.DataItem, "UserID")), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control14(ByVal __ctrl As Control)
            Dim memberImage As Image
            Dim memberLiteral As DataBoundLiteralControl
            Dim parser As IParserAccessor = __ctrl
            ' Opens the indented div that static string 3 of the member literal closes. The two
            ' must stay paired, or the nested markup becomes unbalanced.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "             " & vbCrLf & "                 <div style=""padding-left: 83px; padding-bottom: 5px;"">" & vbCrLf & "                     "))
            memberImage = Me.__BuildControl__control15()
            parser.AddParsedSubObject(memberImage)
            memberLiteral = Me.__BuildControl__control16()
            parser.AddParsedSubObject(memberLiteral)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control13() As Repeater
            ' Repeater listing the members of the expanded group. It takes its rows from
            ' SqlDataSource2, whose single parameter is SecurityGroupID, the same key the nested
            ' view's relation maps from the parent row.
            Dim membersRepeater As New Repeater()
            membersRepeater.TemplateControl = Me
            membersRepeater.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control14))
            membersRepeater.ID = "Repeater1"
            ' Binds to the data source control by ID, so SqlDataSource2 must exist in the same
            ' naming scope the repeater searches.
            membersRepeater.DataSourceID = "SqlDataSource2"
            Return membersRepeater
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control11(ByVal __ctrl As Control)
            Dim idLabel As Label
            Dim membersRepeater As Repeater
            Dim parser As IParserAccessor = __ctrl
            ' Nested view content, in order: a markup comment, the hidden ID label, then the
            ' members repeater.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        <!-- Don't need to see the following label - it's just there so we can test in the RadGrid1_PreRender method if we need to hide the expansion arrow image if there are no records -->" & vbCrLf & "        "))
            idLabel = Me.__BuildControl__control12()
            parser.AddParsedSubObject(idLabel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        " & vbCrLf & "        "))
            membersRepeater = Me.__BuildControl__control13()
            parser.AddParsedSubObject(membersRepeater)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
        End Sub

        <DebuggerNonUserCode()>
        Public Function __ExtractValues__control11(ByVal __container As Control) As IOrderedDictionary
            Dim values As OrderedDictionary
            Dim idLabel As Label = CType(__container.FindControl("Label1"), Label)
            values = New OrderedDictionary()
            If idLabel IsNot Nothing Then
                values("SecurityGroupID") = idLabel.Text
            End If
            Return values
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control24() As RadMenuItem
            ' Child item captions matter. RadMenu1_ItemClick tells items apart only by Text, and
            ' RadGrid1_PreRender rebuilds items with the same captions, so "Manage Members" must
            ' match in all three places.
            Dim menuItem As New RadMenuItem()
            menuItem.ApplyStyleSheetSkin(Me)
            menuItem.FocusedCssClass = "BaseColor"
            menuItem.Text = "Manage Members"
            menuItem.ImageUrl = "~/images/black-user-accounts-16.png"
            CType(menuItem, IAttributeAccessor).SetAttribute("style", "cursor: pointer;")
            Return menuItem
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control25() As RadMenuItem
            Dim menuItem As New RadMenuItem()
            menuItem.ApplyStyleSheetSkin(Me)
            menuItem.FocusedCssClass = "BaseColor"
            ' Second child item. Its caption is compared verbatim in RadMenu1_ItemClick before the
            ' group is synchronized.
            menuItem.Text = "Manual Synchronization"
            menuItem.ImageUrl = "~/images/black-sync-16.png"
            CType(menuItem, IAttributeAccessor).SetAttribute("style", "cursor: pointer;")
            Return menuItem
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control26() As RadMenuItem
            Dim menuItem As New RadMenuItem()
            menuItem.ApplyStyleSheetSkin(Me)
            menuItem.FocusedCssClass = "BaseColor"
            ' Third child item. Its caption routes the click to the delete branch of
            ' RadMenu1_ItemClick.
            menuItem.Text = "Delete"
            menuItem.ImageUrl = "~/images/black-delete-16.png"
            CType(menuItem, IAttributeAccessor).SetAttribute("style", "cursor: pointer;")
            Return menuItem
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control23(ByVal __ctrl As RadMenuItemCollection)
            ' Child items are added in display order: manage, synchronize, delete.
            Dim manageItem As RadMenuItem = Me.__BuildControl__control24()
            __ctrl.Add(manageItem)
            Dim syncItem As RadMenuItem = Me.__BuildControl__control25()
            __ctrl.Add(syncItem)
            Dim deleteItem As RadMenuItem = Me.__BuildControl__control26()
            __ctrl.Add(deleteItem)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As RadMenuItem
            ' Root item shown as the action icon, with normal, hover and expanded images. PostBack
            ' False means clicking it only opens the child list, with no server round trip. The
            ' group offsets move the dropdown 1 pixel right and 2 pixels down.
            Dim rootItem As New RadMenuItem()
            rootItem.ApplyStyleSheetSkin(Me)
            rootItem.GroupSettings.OffsetY = 2
            rootItem.GroupSettings.OffsetX = 1
            rootItem.PostBack = False
            CType(rootItem, IAttributeAccessor).SetAttribute("style", "height:18px; margin-top: -2px; cursor: pointer;")
            rootItem.ImageUrl = "~/images/action3.png"
            rootItem.HoveredImageUrl = "~/images/action3_hover.png"
            rootItem.ExpandedImageUrl = "~/images/action3_expanded.png"
            rootItem.Value = "RootMenu"
            Me.__BuildControl__control23(rootItem.Items)
            Return rootItem
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control21(ByVal __ctrl As RadMenuItemCollection)
            Dim rootItem As RadMenuItem = Me.__BuildControl__control22()
            __ctrl.Add(rootItem)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control20() As RadMenu
            ' One menu is created per grid row because it sits in the actions column's item
            ' template. RadGrid1_PreRender later finds each instance by the ID RadMenu1 inside the
            ' row's ActionsColumn cell.
            Dim actionsMenu As New RadMenu()
            actionsMenu.TemplateControl = Me
            actionsMenu.ApplyStyleSheetSkin(Me)
            actionsMenu.ID = "RadMenu1"
            actionsMenu.Skin = "Metro"
            CType(actionsMenu, IAttributeAccessor).SetAttribute("style", "padding-left: 15px; z-index: 10;")
            ' The client function onGridMenuClicked runs when an item is clicked, before any
            ' server postback.
            actionsMenu.OnClientItemClicking = "onGridMenuClicked"
            ' Transparent border, background and text colors leave only the item images visible.
            actionsMenu.BorderColor = System.Drawing.Color.Transparent
            actionsMenu.BackColor = System.Drawing.Color.Transparent
            actionsMenu.ForeColor = System.Drawing.Color.Transparent
            ' ClickToOpen together with 1 millisecond expand and collapse animations makes the
            ' list open on a click and appear almost at once.
            actionsMenu.ClickToOpen = True
            actionsMenu.ExpandAnimation.Duration = 1
            actionsMenu.CollapseAnimation.Duration = 1
            Me.__BuildControl__control21(actionsMenu.Items)
            ' Server click handler from the code-behind. It is attached here because automatic
            ' event wiring is off for this page.
            AddHandler actionsMenu.ItemClick, AddressOf Me.RadMenu1_ItemClick
            Return actionsMenu
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control19(ByVal __ctrl As Control)
            Dim actionsMenu As RadMenu
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            actionsMenu = Me.__BuildControl__control20()
            parser.AddParsedSubObject(actionsMenu)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As GridTemplateColumn
            Dim actionsColumn As New GridTemplateColumn()
            ' Bindable template with no extraction method, since the actions column has no values
            ' to push back.
            actionsColumn.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control19), Nothing)
            ' UniqueName ActionsColumn is the key RadGrid1_PreRender uses to index each row's
            ' actions cell.
            actionsColumn.UniqueName = "ActionsColumn"
            actionsColumn.HeaderText = "Actions"
            actionsColumn.AllowFiltering = False
            actionsColumn.HeaderStyle.HorizontalAlign = HorizontalAlign.Center
            actionsColumn.ItemStyle.HorizontalAlign = HorizontalAlign.Left
            actionsColumn.ItemStyle.Width = New Unit(60.0, UnitType.Pixel)
            Return actionsColumn
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control29() As DataBoundLiteralControl
            ' One bound string and no static text, so the cell shows only the group's ID.
            Dim idLiteral As New DataBoundLiteralControl(1, 1)
            idLiteral.TemplateControl = Me
            AddHandler idLiteral.DataBinding, AddressOf Me.__DataBind__control29
            Return idLiteral
        End Function

        Public Sub __DataBind__control29(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As GridItem
            Dim idLiteral As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            container = CType(idLiteral.BindingContainer, GridItem)
            idLiteral.SetDataBoundString(0, Convert.ToString(Me.Eval("SecurityGroupID"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control28(ByVal __ctrl As Control)
            Dim idLiteral As DataBoundLiteralControl = Me.__BuildControl__control29()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(idLiteral)
        End Sub

        ''' <summary>
        ''' Receives the ID column's item style but changes nothing, so that style keeps the values
        ''' set in __BuildControl__control27.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control30(ByVal __ctrl As TableItemStyle)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control27() As GridTemplateColumn
            ' Hidden ID column. RadGrid1_PreRender resets its Visible from the ShowID session
            ' value on every render, so the False set here holds only until then.
            Dim idColumn As New GridTemplateColumn()
            idColumn.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control28), Nothing)
            idColumn.DataField = "SecurityGroupID"
            idColumn.UniqueName = "SecurityGroupID"
            idColumn.SortExpression = "SecurityGroupID"
            idColumn.HeaderText = "SecurityGroupID"
            ' DataType Integer makes sorting and filtering numeric, so 9 sorts before 10 rather
            ' than after it.
            idColumn.DataType = GetType(Integer)
            idColumn.HeaderStyle.Width = New Unit(50.0, UnitType.Pixel)
            idColumn.ItemStyle.Width = New Unit(50.0, UnitType.Pixel)
            idColumn.HeaderStyle.HorizontalAlign = HorizontalAlign.Center
            idColumn.ItemStyle.HorizontalAlign = HorizontalAlign.Center
            ' FromArgb(255, 51, 51) is red 255, green 51, blue 51, which colors the ID header and
            ' cells apart from the other columns.
            idColumn.HeaderStyle.ForeColor = System.Drawing.Color.FromArgb(255, 51, 51)
            idColumn.ItemStyle.ForeColor = System.Drawing.Color.FromArgb(255, 51, 51)
            idColumn.Visible = False
            Me.__BuildControl__control30(idColumn.ItemStyle)
            Return idColumn
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control33() As Image
            Dim groupImage As New Image()
            groupImage.TemplateControl = Me
            groupImage.ApplyStyleSheetSkin(Me)
            groupImage.ID = "SecurityGroupImage"
            groupImage.BorderWidth = New Unit(0.0, UnitType.Pixel)
            CType(groupImage, IAttributeAccessor).SetAttribute("Style", "vertical-align: middle; width: 12px; height: 12px;")
            AddHandler groupImage.DataBinding, AddressOf Me.__DataBinding__control33
            Return groupImage
        End Function

        ''' <summary>
        ''' Icon chosen per row. An ADSecurityGroup value equal to "1" gives the directory icon, and
        ''' any other value gives the local icon; for example, 0 selects securitygroupslocal.png.
        ''' </summary>
        Public Sub __DataBinding__control33(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As GridItem
            Dim groupImage As Image = CType(sender, Image)
            container = CType(groupImage.BindingContainer, GridItem)
            groupImage.ImageUrl = Convert.ToString(IIf(DataBinder.Eval(container.DataItem, "ADSecurityGroup") = "1", "~/images/securitygroups.png", "~/images/securitygroupslocal.png"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control35() As DataBoundLiteralControl
            Dim nameLiteral As New DataBoundLiteralControl(1, 1)
            AddHandler nameLiteral.DataBinding, AddressOf Me.__DataBind__control35
            Return nameLiteral
        End Function

        Public Sub __DataBind__control35(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As GridItem
            Dim nameLiteral As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            container = CType(nameLiteral.BindingContainer, GridItem)
            ' The group name is HTML-encoded, so a name with markup characters shows as plain text
            ' inside the link.
            nameLiteral.SetDataBoundString(0, Convert.ToString(HttpUtility.HtmlEncode(Me.Eval("SecurityGroupName")), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control34() As LinkButton
            ' Clicking the link raises the grid's ItemCommand with CommandName EditSecurityGroup,
            ' which RadGrid1_ItemCommand matches on. The link's visible text is the name literal
            ' added below.
            Dim editLink As New LinkButton()
            editLink.TemplateControl = Me
            editLink.ApplyStyleSheetSkin(Me)
            editLink.ID = "LinkButton1"
            editLink.CssClass = "GridHyperlink"
            editLink.CommandName = "EditSecurityGroup"
            Dim nameLiteral As DataBoundLiteralControl = Me.__BuildControl__control35()
            Dim parser As IParserAccessor = editLink
            parser.AddParsedSubObject(nameLiteral)
            AddHandler editLink.DataBinding, AddressOf Me.__DataBinding__control34
            Return editLink
        End Function

        Public Sub __DataBinding__control34(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As GridItem
            Dim editLink As LinkButton = CType(sender, LinkButton)
            container = CType(editLink.BindingContainer, GridItem)
            ' CommandArgument packs the directory flag and the ID around the character ¿. For
            ' directory group 17 it is "1¿17". RadGrid1_ItemCommand splits on the same character,
            ' so the separator must match in both places.
            editLink.CommandArgument = Convert.ToString(String.Format("{0}¿{1}", Me.Eval("ADSecurityGroup"), Me.Eval("SecurityGroupID")), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control36() As DataBoundLiteralControl
            ' Three static strings alternate with two bound strings: whitespace, domain part,
            ' whitespace plus "(", member count, then ")". For domain CORP and Members 5 the cell
            ' continues with "(CORP)" and then "(5)".
            Dim domainLiteral As New DataBoundLiteralControl(3, 2)
            domainLiteral.TemplateControl = Me
            domainLiteral.SetStaticString(0, vbCrLf & "                ")
            domainLiteral.SetStaticString(1, vbCrLf & "                (")
            domainLiteral.SetStaticString(2, ")" & vbCrLf & "            ")
            AddHandler domainLiteral.DataBinding, AddressOf Me.__DataBind__control36
            Return domainLiteral
        End Function

        Public Sub __DataBind__control36(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As GridItem
            Dim domainLiteral As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            container = CType(domainLiteral.BindingContainer, GridItem)
            ' A blank ADDomainNetBIOS yields an empty string, so local groups show no domain in
            ' parentheses. Any other value is HTML-encoded and wrapped in parentheses.
            domainLiteral.SetDataBoundString(0, Convert.ToString(IIf(HttpUtility.HtmlEncode(DataBinder.Eval(container.DataItem, "ADDomainNetBIOS").ToString() = ""), "", "(" & HttpUtility.HtmlEncode(Me.Eval("ADDomainNetBIOS").ToString()) & ")"), CultureInfo.CurrentCulture))
            ' Members comes from the grid's own data row, not from SqlDataSource2.
            domainLiteral.SetDataBoundString(1, Convert.ToString(HttpUtility.HtmlEncode(Me.Eval("Members").ToString()), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control32(ByVal __ctrl As Control)
            Dim groupImage As Image
            Dim editLink As LinkButton
            Dim domainLiteral As DataBoundLiteralControl
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
            groupImage = Me.__BuildControl__control33()
            parser.AddParsedSubObject(groupImage)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "             "))
            editLink = Me.__BuildControl__control34()
            parser.AddParsedSubObject(editLink)
            domainLiteral = Me.__BuildControl__control36()
            parser.AddParsedSubObject(domainLiteral)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control31() As GridTemplateColumn
            Dim nameColumn As New GridTemplateColumn()
            ' Bindable template with no extraction method. Sorting and filtering use the DataField
            ' and SortExpression set below, not the template content.
            nameColumn.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control32), Nothing)
            nameColumn.UniqueName = "SecurityGroupName"
            nameColumn.DataField = "SecurityGroupName"
            nameColumn.SortExpression = "SecurityGroupName"
            nameColumn.FilterControlWidth = New Unit(200.0, UnitType.Pixel)
            nameColumn.HeaderText = "Security Group"
            nameColumn.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            nameColumn.ItemStyle.HorizontalAlign = HorizontalAlign.Left
            ' AutoPostBackOnFilter with Contains means that typing into the 200 pixel filter box
            ' and leaving it posts back and keeps rows whose name contains the text.
            nameColumn.AutoPostBackOnFilter = True
            nameColumn.CurrentFilterFunction = GridKnownFunction.Contains
            Return nameColumn
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control39() As DataBoundLiteralControl
            ' The description sits between two whitespace-only static strings.
            Dim descriptionLiteral As New DataBoundLiteralControl(2, 1)
            descriptionLiteral.TemplateControl = Me
            descriptionLiteral.SetStaticString(0, vbCrLf & "             ")
            descriptionLiteral.SetStaticString(1, vbCrLf & "             ")
            AddHandler descriptionLiteral.DataBinding, AddressOf Me.__DataBind__control39
            Return descriptionLiteral
        End Function

        Public Sub __DataBind__control39(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As GridItem
            Dim descriptionLiteral As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            container = CType(descriptionLiteral.BindingContainer, GridItem)
            ' An empty description renders as &nbsp;, which keeps the cell from collapsing. Any
            ' other description is HTML-encoded.
            descriptionLiteral.SetDataBoundString(0, Convert.ToString(IIf(HttpUtility.HtmlEncode(DataBinder.Eval(container.DataItem, "Description").ToString() = ""), "&nbsp;", HttpUtility.HtmlEncode(Me.Eval("Description").ToString())), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control38(ByVal __ctrl As Control)
            Dim descriptionLiteral As DataBoundLiteralControl = Me.__BuildControl__control39()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(descriptionLiteral)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control40(ByVal __ctrl As TableItemStyle)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control37() As GridTemplateColumn
            Dim descriptionColumn As New GridTemplateColumn()
            descriptionColumn.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control38), Nothing)
            descriptionColumn.DataField = "Description"
            descriptionColumn.UniqueName = "Description"
            descriptionColumn.SortExpression = "Description"
            descriptionColumn.HeaderText = "Description"
            descriptionColumn.DataType = GetType(String)
            descriptionColumn.FilterControlWidth = New Unit(200.0, UnitType.Pixel)
            ' Filters like the name column: substring match, applied when the filter box posts
            ' back.
            descriptionColumn.AutoPostBackOnFilter = True
            descriptionColumn.CurrentFilterFunction = GridKnownFunction.Contains
            Me.__BuildControl__control40(descriptionColumn.ItemStyle)
            Return descriptionColumn
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control43() As DataBoundLiteralControl
            Dim siteLiteral As New DataBoundLiteralControl(1, 1)
            siteLiteral.TemplateControl = Me
            AddHandler siteLiteral.DataBinding, AddressOf Me.__DataBind__control43
            Return siteLiteral
        End Function

        Public Sub __DataBind__control43(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As GridItem
            Dim siteLiteral As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            container = CType(siteLiteral.BindingContainer, GridItem)
            ' The site location is HTML-encoded before it is written into the cell.
            siteLiteral.SetDataBoundString(0, Convert.ToString(HttpUtility.HtmlEncode(Me.Eval("SiteLocation")), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control42(ByVal __ctrl As Control)
            Dim siteLiteral As DataBoundLiteralControl = Me.__BuildControl__control43()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(siteLiteral)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control44(ByVal __ctrl As TableItemStyle)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control41() As GridTemplateColumn
            ' Site column with no filter settings of its own, so it keeps the grid's default
            ' filtering.
            Dim siteColumn As New GridTemplateColumn()
            siteColumn.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control42), Nothing)
            siteColumn.DataField = "SiteLocation"
            siteColumn.UniqueName = "SiteLocation"
            siteColumn.SortExpression = "SiteLocation"
            siteColumn.HeaderText = "Site Location"
            siteColumn.DataType = GetType(String)
            Me.__BuildControl__control44(siteColumn.ItemStyle)
            Return siteColumn
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control45() As GridDateTimeColumn
            ' Date column bound directly to ADSyncTime without a template. Filtering is turned off
            ' for it, unlike the name and description columns.
            Dim syncTimeColumn As New GridDateTimeColumn()
            syncTimeColumn.DataField = "ADSyncTime"
            syncTimeColumn.HeaderText = "Last AD Sync"
            syncTimeColumn.SortExpression = "ADSyncTime"
            syncTimeColumn.UniqueName = "ADSyncTime"
            syncTimeColumn.DataType = GetType(DateTime)
            syncTimeColumn.HeaderStyle.HorizontalAlign = HorizontalAlign.Center
            syncTimeColumn.ItemStyle.HorizontalAlign = HorizontalAlign.Center
            syncTimeColumn.HeaderStyle.Width = New Unit(140.0, UnitType.Pixel)
            syncTimeColumn.AllowFiltering = False
            Return syncTimeColumn
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control17(ByVal __ctrl As GridColumnCollection)
            Dim actionsColumn As GridTemplateColumn = Me.__BuildControl__control18()
            __ctrl.Add(actionsColumn)
            Dim idColumn As GridTemplateColumn = Me.__BuildControl__control27()
            __ctrl.Add(idColumn)
            Dim nameColumn As GridTemplateColumn = Me.__BuildControl__control31()
            __ctrl.Add(nameColumn)
            Dim descriptionColumn As GridTemplateColumn = Me.__BuildControl__control37()
            __ctrl.Add(descriptionColumn)
            Dim siteColumn As GridTemplateColumn = Me.__BuildControl__control41()
            __ctrl.Add(siteColumn)
            Dim syncTimeColumn As GridDateTimeColumn = Me.__BuildControl__control45()
            __ctrl.Add(syncTimeColumn)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control48() As GridRelationFields
            ' Links each nested view to its parent row. The master row's SecurityGroupID is
            ' matched to the detail field SecurityGroupID, the same name as the @SecurityGroupID
            ' parameter in SqlDataSource2's query.
            Dim relationFields As New GridRelationFields()
            relationFields.DetailKeyField = "SecurityGroupID"
            relationFields.MasterKeyField = "SecurityGroupID"
            Return relationFields
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control47(ByVal __ctrl As GridTableViewRelation)
            Dim relationFields As GridRelationFields = Me.__BuildControl__control48()
            __ctrl.Add(relationFields)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control46(ByVal __ctrl As GridNestedViewSettings)
            ' The nested view draws from the members data source, the same one the repeater in the
            ' template names.
            __ctrl.DataSourceID = "SqlDataSource2"
            Me.__BuildControl__control47(__ctrl.ParentTableRelation)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control10(ByVal __ctrl As GridTableView)
            ' The nested view template is paired with __ExtractValues__control11, so extracting
            ' values from an expanded row yields its SecurityGroupID.
            __ctrl.NestedViewTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control11), New ExtractTemplateValuesMethod(AddressOf Me.__ExtractValues__control11))
            ' Eleven key names (upper bound 10) become DataKeyNames, which lets server code read
            ' these fields for each row by name.
            Dim keyNames(10) As String
            keyNames(0) = "SecurityGroupID"
            keyNames(1) = "SecurityGroupName"
            keyNames(2) = "ADSecurityGroup"
            keyNames(3) = "ADDomainNetBIOS"
            keyNames(4) = "ADSyncTime"
            keyNames(5) = "ObjectSID"
            keyNames(6) = "FQDN"
            keyNames(7) = "PAReadID"
            keyNames(8) = "ADDomainLDAP"
            keyNames(9) = "SiteID"
            keyNames(10) = "LDAP"
            __ctrl.DataKeyNames = keyNames
            ' A new array with the same eleven names goes to ClientDataKeyNames, which exposes
            ' those values to client-side script for each row.
            keyNames = New String(10) {}
            keyNames(0) = "SecurityGroupID"
            keyNames(1) = "SecurityGroupName"
            keyNames(2) = "ADSecurityGroup"
            keyNames(3) = "ADDomainNetBIOS"
            keyNames(4) = "ADSyncTime"
            keyNames(5) = "ObjectSID"
            keyNames(6) = "FQDN"
            keyNames(7) = "PAReadID"
            keyNames(8) = "ADDomainLDAP"
            keyNames(9) = "SiteID"
            keyNames(10) = "LDAP"
            __ctrl.ClientDataKeyNames = keyNames
            ' With ServerBind, expanding a row binds its nested view on the server during a
            ' postback. The grid's AJAX setting turns that postback into an asynchronous one.
            __ctrl.HierarchyLoadMode = GridChildLoadMode.ServerBind
            Me.__BuildControl__control17(__ctrl.Columns)
            Me.__BuildControl__control46(__ctrl.NestedViewSettings)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control49(ByVal __ctrl As GridGroupingSettings)
            ' Case-insensitive comparison, so filtering names by "admin" also matches "Admin".
            __ctrl.CaseSensitive = False
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control51(ByVal __ctrl As GridSelecting)
            ' Clicking a row does not select it.
            __ctrl.AllowRowSelect = False
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control52(ByVal __ctrl As GridResizing)
            ' Columns can be resized and sized to fit. The grid keeps its own width, content is
            ' not clipped, and the new width is applied only when the drag ends.
            __ctrl.AllowResizeToFit = True
            __ctrl.AllowColumnResize = True
            __ctrl.AllowRowResize = False
            __ctrl.ResizeGridOnColumnResize = False
            __ctrl.ClipCellContentOnResize = False
            __ctrl.EnableRealTimeResize = False
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control50(ByVal __ctrl As GridClientSettings)
            ' Columns can be dragged into a new order. ReorderColumnsOnClient False sends the new
            ' order to the server in a postback, and the Reorder method moves the column rather
            ' than swapping two.
            __ctrl.AllowColumnsReorder = True
            __ctrl.ReorderColumnsOnClient = False
            __ctrl.ColumnsReorderMethod = GridClientSettings.GridColumnsReorderMethod.Reorder
            __ctrl.EnableRowHoverStyle = True
            Me.__BuildControl__control51(__ctrl.Selecting)
            Me.__BuildControl__control52(__ctrl.Resizing)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control54(ByVal __ctrl As AnimationSettings)
            ' The filter menu collapses with OutQuint easing over 200 milliseconds.
            __ctrl.Type = AnimationType.OutQuint
            __ctrl.Duration = 200
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control53(ByVal __ctrl As GridFilterMenu)
            __ctrl.Skin = "Metro"
            __ctrl.EnableTheming = True
            Me.__BuildControl__control54(__ctrl.CollapseAnimation)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadGrid1() As RadGrid
            ' Scalar options are set first, then the master table, grouping, client settings and
            ' filter menu. AutoGenerateColumns False limits the grid to the six declared columns,
            ' even though the bound table has more fields. A PageSize of 10 matches the "Reset to
            ' 10 Records" option.
            Dim grid As New RadGrid()
            RadGrid1 = grid
            grid.ApplyStyleSheetSkin(Me)
            grid.ID = "RadGrid1"
            grid.AllowPaging = True
            grid.AllowSorting = True
            grid.Skin = "Metro"
            grid.AutoGenerateColumns = False
            ' AllowColumnResize is also emitted as a plain attribute, separately from the client
            ' resizing settings.
            CType(grid, IAttributeAccessor).SetAttribute("AllowColumnResize", "True")
            grid.ShowStatusBar = True
            ' With LINQ expressions off, filter expressions take the string form that the
            ' DataTable bound in RadGrid1_NeedDataSource can evaluate.
            grid.EnableLinqExpressions = False
            grid.PageSize = 10
            grid.PagerStyle.Mode = GridPagerMode.NextPrevAndNumeric
            grid.AllowFilteringByColumn = True
            Me.__BuildControl__control10(grid.MasterTableView)
            Me.__BuildControl__control49(grid.GroupingSettings)
            Me.__BuildControl__control50(grid.ClientSettings)
            Me.__BuildControl__control53(grid.FilterMenu)
            Return grid
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control56() As Parameter
            Dim groupIDParameter As New Parameter()
            ' Declared with only a name. No default value or source control is set here.
            groupIDParameter.Name = "SecurityGroupID"
            Return groupIDParameter
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control55(ByVal __ctrl As ParameterCollection)
            Dim groupIDParameter As Parameter = Me.__BuildControl__control56()
            __ctrl.Add(groupIDParameter)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlSqlDataSource2() As SqlDataSource
            Dim membersDataSource As New SqlDataSource()
            SqlDataSource2 = membersDataSource
            membersDataSource.ID = "SqlDataSource2"
            membersDataSource.ProviderName = "System.Data.SqlClient"
            ' Joins memberships to user accounts for a single group and sorts by first name, then
            ' surname. It returns exactly the fields the member literal binds.
            membersDataSource.SelectCommand = "SELECT SecurityGroupsMembership.SecurityGroupID, UserAccounts.UserID, UserAccounts.FirstName, UserAccounts.Surname FROM [UserAccounts] INNER JOIN [SecurityGroupsMembership] on SecurityGroupsMembership.UserID = UserAccounts.UserID WHERE SecurityGroupID=@SecurityGroupID ORDER BY FirstName, Surname"
            Me.__BuildControl__control55(membersDataSource.SelectParameters)
            ' The connection string is read from the named configuration entry when the data
            ' source is built on each request.
            membersDataSource.ConnectionString = Convert.ToString(ConnectionStringsExpressionBuilder.GetConnectionString("PasswordstateConnectionString"), CultureInfo.CurrentCulture)
            Return membersDataSource
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlAddLocalSGButton() As LinkButton
            Dim addLocalButton As New LinkButton()
            AddLocalSGButton = addLocalButton
            addLocalButton.ApplyStyleSheetSkin(Me)
            addLocalButton.ID = "AddLocalSGButton"
            addLocalButton.CssClass = "stLink"
            ' CausesValidation False lets the click post back without running page validators. The
            ' code-behind handler only redirects to the add page.
            addLocalButton.CausesValidation = False
            addLocalButton.ToolTip = "Add a Local Security Group to Passwordstate"
            Dim parser As IParserAccessor = addLocalButton
            parser.AddParsedSubObject(New LiteralControl("Add Local Security Group"))
            Return addLocalButton
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlAddADSGButton() As LinkButton
            Dim addDirectoryButton As New LinkButton()
            AddADSGButton = addDirectoryButton
            addDirectoryButton.ApplyStyleSheetSkin(Me)
            addDirectoryButton.ID = "AddADSGButton"
            addDirectoryButton.CssClass = "stLink"
            ' Posts back without validation. Its handler redirects to the page for adding a
            ' directory group.
            addDirectoryButton.CausesValidation = False
            addDirectoryButton.ToolTip = "Add an AD Security Group to Passwordstate"
            Dim parser As IParserAccessor = addDirectoryButton
            parser.AddParsedSubObject(New LiteralControl("Add AD Security Group"))
            Return addDirectoryButton
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlToggleIDsButton() As LinkButton
            Dim toggleButton As New LinkButton()
            ToggleIDsButton = toggleButton
            toggleButton.ApplyStyleSheetSkin(Me)
            toggleButton.ID = "ToggleIDsButton"
            toggleButton.CssClass = "stLink"
            ' Posts back without validation. Its handler flips the ShowID session value and
            ' rebinds the grid.
            toggleButton.CausesValidation = False
            toggleButton.ToolTip = "Show/Hide the SecurityGroupID values for each of the Security Groups"
            Dim parser As IParserAccessor = toggleButton
            parser.AddParsedSubObject(New LiteralControl("Toggle ID Column Visibility"))
            Return toggleButton
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlDebugGroupMembershipButton() As LinkButton
            Dim debugMembershipButton As New LinkButton()
            DebugGroupMembershipButton = debugMembershipButton
            debugMembershipButton.ApplyStyleSheetSkin(Me)
            debugMembershipButton.ID = "DebugGroupMembershipButton"
            debugMembershipButton.CssClass = "stLink"
            ' Posts back without validation. Its handler redirects to the directory group debug
            ' page.
            debugMembershipButton.CausesValidation = False
            debugMembershipButton.ToolTip = "Enumerate Members of a Security Group with additional debug info"
            Dim parser As IParserAccessor = debugMembershipButton
            parser.AddParsedSubObject(New LiteralControl("Debug AD Security Groups"))
            Return debugMembershipButton
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlDebugSyncDataButton() As LinkButton
            Dim debugSyncButton As New LinkButton()
            DebugSyncDataButton = debugSyncButton
            debugSyncButton.ApplyStyleSheetSkin(Me)
            debugSyncButton.ID = "DebugSyncDataButton"
            debugSyncButton.CssClass = "stLink"
            ' Posts back without validation. Its handler redirects to the sync debug page.
            debugSyncButton.CausesValidation = False
            debugSyncButton.ToolTip = "Show debug data for scheduled AD sync process"
            Dim parser As IParserAccessor = debugSyncButton
            parser.AddParsedSubObject(New LiteralControl("Debug AD Sync Data"))
            Return debugSyncButton
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlAD_UI2() As HtmlGenericControl
            ' Span AD_UI2 holds the four directory-related links. A separator follows each link,
            ' including the last, so the clone link that comes next stays visually separated.
            Dim span As New HtmlGenericControl("span")
            AD_UI2 = span
            span.ID = "AD_UI2"
            Dim addDirectoryButton, toggleButton, debugMembershipButton, debugSyncButton As LinkButton
            Dim parser As IParserAccessor = span
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            addDirectoryButton = Me.__BuildControlAddADSGButton()
            parser.AddParsedSubObject(addDirectoryButton)
            parser.AddParsedSubObject(New LiteralControl("&nbsp;|&nbsp;" & vbCrLf & "        "))
            toggleButton = Me.__BuildControlToggleIDsButton()
            parser.AddParsedSubObject(toggleButton)
            parser.AddParsedSubObject(New LiteralControl("&nbsp;|&nbsp;" & vbCrLf & "        "))
            debugMembershipButton = Me.__BuildControlDebugGroupMembershipButton()
            parser.AddParsedSubObject(debugMembershipButton)
            parser.AddParsedSubObject(New LiteralControl("&nbsp;|&nbsp;" & vbCrLf & "        "))
            debugSyncButton = Me.__BuildControlDebugSyncDataButton()
            parser.AddParsedSubObject(debugSyncButton)
            parser.AddParsedSubObject(New LiteralControl("&nbsp;|&nbsp;" & vbCrLf & "    "))
            Return span
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlClonePermissionsButton() As LinkButton
            Dim cloneButton As New LinkButton()
            ClonePermissionsButton = cloneButton
            cloneButton.ApplyStyleSheetSkin(Me)
            cloneButton.ID = "ClonePermissionsButton"
            cloneButton.CssClass = "stLink"
            ' Posts back without validation. Its handler redirects to the permission cloning page.
            cloneButton.CausesValidation = False
            cloneButton.ToolTip = "Clone Permissions for a Security Group"
            Dim parser As IParserAccessor = cloneButton
            parser.AddParsedSubObject(New LiteralControl("Clone Permissions"))
            Return cloneButton
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control58() As RadComboBoxItem
            ' Caption item with no Value, shown in italics. The layout items below carry the
            ' Values that GridActionsComboBox_SelectedIndexChanged reads.
            Dim comboItem As New RadComboBoxItem()
            comboItem.ApplyStyleSheetSkin(Me)
            comboItem.Text = "Grid Layout Actions..."
            comboItem.Font.Italic = True
            Return comboItem
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control59() As RadComboBoxItem
            Dim comboItem As New RadComboBoxItem()
            comboItem.ApplyStyleSheetSkin(Me)
            comboItem.Text = "Save Grid Layout"
            ' "Save" is the only non-numeric Value. The handler stores the current page size and
            ' sort order when it sees it.
            comboItem.Value = "Save"
            comboItem.ImageUrl = "/images/black-save-16.png"
            Return comboItem
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control60() As RadComboBoxItem
            Dim comboItem As New RadComboBoxItem()
            comboItem.ApplyStyleSheetSkin(Me)
            comboItem.Text = "Reset to 10 Records"
            ' Numeric Values become page sizes; for example, "30" leads to SetGridPageSize(30) and
            ' clears sorting.
            comboItem.Value = "10"
            comboItem.ImageUrl = "/images/black-bars-10-16.png"
            Return comboItem
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control61() As RadComboBoxItem
            Dim comboItem As New RadComboBoxItem()
            comboItem.ApplyStyleSheetSkin(Me)
            comboItem.Text = "Reset to 20 Records"
            comboItem.Value = "20"
            comboItem.ImageUrl = "/images/black-bars-20-16.png"
            Return comboItem
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control62() As RadComboBoxItem
            Dim comboItem As New RadComboBoxItem()
            comboItem.ApplyStyleSheetSkin(Me)
            comboItem.Text = "Reset to 30 Records"
            comboItem.Value = "30"
            comboItem.ImageUrl = "/images/black-bars-30-16.png"
            Return comboItem
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control63() As RadComboBoxItem
            Dim comboItem As New RadComboBoxItem()
            comboItem.ApplyStyleSheetSkin(Me)
            comboItem.Text = "Reset to 40 Records"
            comboItem.Value = "40"
            comboItem.ImageUrl = "/images/black-bars-40-16.png"
            Return comboItem
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control64() As RadComboBoxItem
            Dim comboItem As New RadComboBoxItem()
            comboItem.ApplyStyleSheetSkin(Me)
            comboItem.Text = "Reset to 50 Records"
            comboItem.Value = "50"
            comboItem.ImageUrl = "/images/black-bars-50-16.png"
            Return comboItem
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control65() As RadComboBoxItem
            Dim comboItem As New RadComboBoxItem()
            comboItem.ApplyStyleSheetSkin(Me)
            comboItem.Text = "Reset to All Records"
            ' "0" means all records. SetGridPageSize turns paging off for 0 and leaves PageSize as
            ' it was.
            comboItem.Value = "0"
            comboItem.ImageUrl = "/images/black-bars-all-16.png"
            Return comboItem
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control57(ByVal __ctrl As RadComboBoxItemCollection)
            Dim headerItem As RadComboBoxItem = Me.__BuildControl__control58()
            __ctrl.Add(headerItem)
            Dim saveItem As RadComboBoxItem = Me.__BuildControl__control59()
            __ctrl.Add(saveItem)
            Dim tenItem As RadComboBoxItem = Me.__BuildControl__control60()
            __ctrl.Add(tenItem)
            Dim twentyItem As RadComboBoxItem = Me.__BuildControl__control61()
            __ctrl.Add(twentyItem)
            Dim thirtyItem As RadComboBoxItem = Me.__BuildControl__control62()
            __ctrl.Add(thirtyItem)
            Dim fortyItem As RadComboBoxItem = Me.__BuildControl__control63()
            __ctrl.Add(fortyItem)
            Dim fiftyItem As RadComboBoxItem = Me.__BuildControl__control64()
            __ctrl.Add(fiftyItem)
            Dim allItem As RadComboBoxItem = Me.__BuildControl__control65()
            __ctrl.Add(allItem)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlGridActionsComboBox() As RadComboBox
            Dim actionsCombo As New RadComboBox()
            GridActionsComboBox = actionsCombo
            actionsCombo.ApplyStyleSheetSkin(Me)
            actionsCombo.ID = "GridActionsComboBox"
            actionsCombo.Skin = "Metro"
            actionsCombo.Width = New Unit(160.0, UnitType.Pixel)
            ' AutoPostBack raises SelectedIndexChanged on the server after each choice. The client
            ' function GridActionsIndexChanging runs first, while the selection is changing.
            actionsCombo.AutoPostBack = True
            actionsCombo.OnClientSelectedIndexChanging = "GridActionsIndexChanging"
            Me.__BuildControl__control57(actionsCombo.Items)
            Return actionsCombo
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlGridActions() As HtmlGenericControl
            Dim actionsDiv As New HtmlGenericControl("div")
            GridActions = actionsDiv
            actionsDiv.ID = "GridActions"
            ' display:inline keeps the combo box on the same line as the links before it.
            CType(actionsDiv, IAttributeAccessor).SetAttribute("style", "display:inline;")
            Dim actionsCombo As RadComboBox
            Dim parser As IParserAccessor = actionsDiv
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            actionsCombo = Me.__BuildControlGridActionsComboBox()
            parser.AddParsedSubObject(actionsCombo)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            Return actionsDiv
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlMainPanel() As RadAjaxPanel
            Dim panel As New RadAjaxPanel()
            MainPanel = panel
            ' All visible content sits in this AJAX panel, so postbacks from its controls refresh
            ' the panel asynchronously. It is sized to 100 percent of its container in both
            ' directions.
            panel.ApplyStyleSheetSkin(Me)
            panel.ID = "MainPanel"
            Dim titleImage As Image
            Dim actionsDiv As HtmlGenericControl
            Dim introCodeBlock As RadCodeBlock
            Dim localGroupImage As Image
            Dim directoryLegend As HtmlGenericControl
            Dim grid As RadGrid
            Dim membersDataSource As SqlDataSource
            Dim addLocalButton As LinkButton
            Dim directoryLinks As HtmlGenericControl
            Dim cloneButton As LinkButton
            Dim parser As IParserAccessor
            panel.Width = New Unit(100.0, UnitType.Percentage)
            panel.Height = New Unit(100.0, UnitType.Percentage)
            panel.CssClass = "mainPanel"
            parser = panel
            ' The wrapper divs opened here are closed in the final literal of this method, so the
            ' two literals must stay balanced.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        <div id=""innerPageContainer"" class=""innerPageContainer"" style=""overflow: visible;"">" & vbCrLf & "            <div id=""paddingContainer"" class=""paddingContainer"">" & vbCrLf & "         <div class=""title"">"))
            titleImage = Me.__BuildControlImage2()
            parser.AddParsedSubObject(titleImage)
            parser.AddParsedSubObject(New LiteralControl("&nbsp;Security Groups</div> " & vbCrLf & "    <div class=""line"" style=""width: 180px;""></div> " & vbCrLf & "    "))
            introCodeBlock = Me.__BuildControlRadCodeBlock2()
            parser.AddParsedSubObject(introCodeBlock)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <br /><br />" & vbCrLf & "    " & vbCrLf & "    <table cellpadding=""0"" cellspacing=""0"" width=""100%"">" & vbCrLf & "    <tr>" & vbCrLf & "    <td style=""padding-bottom: 3px; float: right;"">" & vbCrLf & "        "))
            localGroupImage = Me.__BuildControlImage3()
            parser.AddParsedSubObject(localGroupImage)
            parser.AddParsedSubObject(New LiteralControl(" Local Security Group" & vbCrLf & "        "))
            directoryLegend = Me.__BuildControlAD_UI1()
            parser.AddParsedSubObject(directoryLegend)
            ' The legend row ends here; the grid follows directly under it.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "      </td>" & vbCrLf & "    </tr>" & vbCrLf & "    </table>" & vbCrLf & "    " & vbCrLf & "     <!-- HierarchyLoadMode is required as part of MasterTableView so the expand/collapse images show for the Security Groups rows -->" & vbCrLf & "     "))
            grid = Me.__BuildControlRadGrid1()
            parser.AddParsedSubObject(grid)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & " "))
            membersDataSource = Me.__BuildControlSqlDataSource2()
            parser.AddParsedSubObject(membersDataSource)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <div style=""margin-top: 8px;"">" & vbCrLf & "    "))
            addLocalButton = Me.__BuildControlAddLocalSGButton()
            parser.AddParsedSubObject(addLocalButton)
            parser.AddParsedSubObject(New LiteralControl("&nbsp;|&nbsp;" & vbCrLf & "    "))
            directoryLinks = Me.__BuildControlAD_UI2()
            parser.AddParsedSubObject(directoryLinks)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            cloneButton = Me.__BuildControlClonePermissionsButton()
            parser.AddParsedSubObject(cloneButton)
            parser.AddParsedSubObject(New LiteralControl("&nbsp;|&nbsp;" & vbCrLf & "    "))
            actionsDiv = Me.__BuildControlGridActions()
            parser.AddParsedSubObject(actionsDiv)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    </div>" & vbCrLf & "</div>" & vbCrLf & "            </div>" & vbCrLf & "        "))
            Return panel
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlform1() As HtmlForm
            Dim pageForm As New HtmlForm()
            ' Form content order: script manager, then the AJAX manager, then the panel holding
            ' the page. AJAX controls need the script manager to appear before them.
            form1 = pageForm
            pageForm.ID = "form1"
            Dim scriptManager As RadScriptManager
            Dim ajaxManager As RadAjaxManager
            Dim panel As RadAjaxPanel
            Dim parser As IParserAccessor = pageForm
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            scriptManager = Me.__BuildControlRadScriptManager1()
            parser.AddParsedSubObject(scriptManager)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "     "))
            ajaxManager = Me.__BuildControlRadAjaxManager1()
            parser.AddParsedSubObject(ajaxManager)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "    <div id=""outerPageContainer"" class=""outerPageContainer"">" & vbCrLf & "        "))
            panel = Me.__BuildControlMainPanel()
            parser.AddParsedSubObject(panel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        <!-- popupmessage is used to display a message from the bottom of the screen informing the user of certain progress to their actions -->" & vbCrLf & "        " & vbCrLf & "    </div>" & vbCrLf & "    "))
            Return pageForm
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As admin_securitygroups_default_aspx)
            ' View state is always encrypted for this page, so the row key values and other state
            ' stored in it are not readable in the page source.
            __ctrl.ViewStateEncryptionMode = ViewStateEncryptionMode.Always
            ' Culture is set before any control is built, so culture-dependent conversions during
            ' setup and binding use it.
            Me.InitializeCulture()
            Dim pageHead As HtmlHead
            Dim pageForm As HtmlForm
            Dim parser As IParserAccessor = __ctrl
            ' Opens the document and the html element. Both are closed by the last literal in this
            ' method.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html>" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            pageHead = Me.__BuildControlHead1()
            parser.AddParsedSubObject(pageHead)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
            pageForm = Me.__BuildControlform1()
            parser.AddParsedSubObject(pageForm)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>"))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            ' The order matters here. The base class initializes first, then the string resource
            ' is registered, because the build methods read ranges from it. After that the tree is
            ' built, file dependencies are attached, and request validation is turned on, so form
            ' and query values are checked when they are first read.
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            Me.Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 293439673
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            ' Delegates request processing to the base page; the page lifecycle and the
            ' code-behind handlers run from there.
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace
