' Stands in for the Telerik control suite: the grid, its table view, columns and items.
Namespace Telerik.Web.UI

    ' Binds on every request (in Load, so the controls in its rows are there for their events) and
    ' again after a sort, page or Rebind; keeps page, sort, filters and expanded rows in its ViewState.
    Public Class RadGrid
        Inherits WebControl
        Implements INamingContainer, IPostBackEventHandler

        Public Event NeedDataSource(sender As Object, e As GridNeedDataSourceEventArgs)
        Public Event ItemCommand(sender As Object, e As GridCommandEventArgs)
        Public Property DataSource As Object
        Public Property AllowSorting As Boolean
        Public Property AllowFilteringByColumn As Boolean
        ''' <summary>
        ''' Never read here, so no columns come from the data whatever its value, and it defaults to
        ''' False; Telerik's RadGrid defaults to True and generates a column for each field.
        ''' </summary>
        Public Property AutoGenerateColumns As Boolean
        Public Property ShowStatusBar As Boolean
        Public Property EnableLinqExpressions As Boolean
        Public Property Skin As String
        Public ReadOnly Property MasterTableView As GridTableView
        Public ReadOnly Property PagerStyle As New GridPagerStyle
        Public ReadOnly Property GroupingSettings As New GridGroupingSettings
        Public ReadOnly Property ClientSettings As New GridClientSettings
        Public ReadOnly Property FilterMenu As New GridFilterMenu
        Private _total, _pages As Integer

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
            MasterTableView = New GridTableView(Me)
        End Sub

        Public Property AllowPaging As Boolean
            Get
                Return S("ap", False)
            End Get
            Set(value As Boolean)
                S("ap") = value
            End Set
        End Property

        Public Property PageSize As Integer
            Get
                Return S("ps", 10)
            End Get
            Set(value As Integer)
                S("ps") = value
            End Set
        End Property

        ' ViewState keys: ap, ps, pi (page index), se (sort: "Field ASC|DESC"), ex (expanded keys), f<column> (filter).
        Friend Property S(key As String, Optional fallback As Object = "") As Object
            Get
                Return If(ViewState(key), fallback)
            End Get
            Set(value As Object)
                ViewState(key) = value
            End Set
        End Property

        Private Function Filtered() As IEnumerable(Of GridColumn)
            Return MasterTableView.Columns.Where(Function(c) AllowFilteringByColumn AndAlso c.AllowFiltering AndAlso c.DataField <> "")
        End Function

        Private Function Link(argument As String, text As String) As String
            Return "<a href=""" & Page.ClientScript.GetPostBackClientHyperlink(Me, argument) & """>" & text & "</a>"
        End Function

        Friend Shared Function Value(row As Object, field As String) As Object
            Dim v = DataBinder.Eval(row, field)
            Return If(IsDBNull(v), Nothing, v)
        End Function

        Protected Overrides Sub OnLoad(e As EventArgs)
            MyBase.OnLoad(e)
            For Each c In Filtered()
                Dim posted = Page.Request.Form(UniqueID & "$f$" & c.UniqueName)
                If Page.IsPostBack AndAlso posted IsNot Nothing AndAlso posted <> S("f" & c.UniqueName) Then
                    S("f" & c.UniqueName) = posted
                    S("pi") = 0
                End If
            Next
            Rebind()
        End Sub

        Public Sub Rebind()
            DataSource = Nothing
            RaiseEvent NeedDataSource(Me, New GridNeedDataSourceEventArgs())
            Dim source = If(TypeOf DataSource Is IListSource, CType(DataSource, IListSource).GetList(), DataSource)
            Dim rows = If(source Is Nothing, New List(Of Object), CType(source, IEnumerable).Cast(Of Object).ToList())
            Dim comparison = If(GroupingSettings.CaseSensitive, StringComparison.CurrentCulture, StringComparison.CurrentCultureIgnoreCase)
            For Each c In Filtered()
                Dim text As String = S("f" & c.UniqueName)
                ' Each filter here is a substring test on the field's text, whatever the column's
                ' CurrentFilterFunction or DataType; Telerik applies the chosen function, such as
                ' StartsWith or EqualTo.
                If text <> "" Then rows = rows.Where(Function(r) Convert.ToString(Value(r, c.DataField)).IndexOf(text, comparison) >= 0).ToList()
            Next
            Dim sortBy = CStr(S("se")).Split(" "c)
            If AllowSorting AndAlso sortBy(0) <> "" Then
                Dim key As Func(Of Object, Object) = Function(r) Value(r, sortBy(0))
                rows = If(sortBy(1) = "DESC", rows.OrderByDescending(key), rows.OrderBy(key)).ToList()
            End If
            _total = rows.Count
            Dim paged = AllowPaging AndAlso PageSize > 0
            _pages = If(paged, Math.Max(1, (_total + PageSize - 1) \ PageSize), 1)
            Dim index = Math.Min(CInt(S("pi", 0)), _pages - 1)
            S("pi") = index
            If paged Then rows = rows.Skip(index * PageSize).Take(PageSize).ToList()
            Controls.Clear()
            MasterTableView.Items.Clear()
            For i = 0 To rows.Count - 1
                Dim item As New GridDataItem(Me, rows(i), i) With {.ID = "i" & i}
                For Each c In MasterTableView.Columns
                    Dim cell As New TableCell
                    cell.ApplyStyle(c.ItemStyle)
                    If TypeOf c Is GridTemplateColumn Then
                        CType(c, GridTemplateColumn).ItemTemplate?.InstantiateIn(cell)
                    Else
                        cell.Text = HttpUtility.HtmlEncode(Convert.ToString(Value(rows(i), c.DataField)))
                    End If
                    item.Controls.Add(cell)
                Next
                Controls.Add(item)
                MasterTableView.Items.Add(item)
                item.DataBind()
                If CStr(S("ex")).Contains(vbTab & item.Key & vbTab) Then item.Expanded = True
            Next
        End Sub

        Friend Sub SetExpanded(key As String, expanded As Boolean)
            key = vbTab & key & vbTab
            S("ex") = CStr(S("ex")).Replace(key, "") & If(expanded, key, "")
        End Sub

        ' Points the nested view's data source at the parent row, as ParentTableRelation says.
        Friend Sub SetRelation(parentItem As Object)
            Dim settings = MasterTableView.NestedViewSettings
            Dim source = CType(NamingContainer.FindControl(settings.DataSourceID), SqlDataSource)
            For Each r In settings.ParentTableRelation
                source.SelectParameters(r.DetailKeyField).DefaultValue = Convert.ToString(Value(parentItem, r.MasterKeyField))
            Next
        End Sub

        Public Sub RaisePostBackEvent(eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
            Dim parts = eventArgument.Split("$"c)
            ' A header link here only alternates ASC and DESC on one field; Telerik by default
            ' also clears the sort on a third click, and can sort by several columns.
            If parts(0) = "Sort" Then S("se") = parts(1) & If(S("se") = parts(1) & " ASC", " DESC", " ASC")
            If parts(0) = "Page" Then S("pi") = CInt(parts(1))
            If parts(0) = "Expand" Then
                Dim item = MasterTableView.Items(CInt(parts(1)))
                item.Expanded = Not item.Expanded
            ElseIf parts(0) <> "Filter" Then
                Rebind()
            End If
        End Sub

        ''' <summary>
        ''' Only raises ItemCommand: a bubbled command named Sort, Page or ExpandCollapse does
        ''' nothing more here, while Telerik's grid carries out such built-in commands after the
        ''' event unless it is canceled.
        ''' </summary>
        Protected Overrides Function OnBubbleEvent(source As Object, args As EventArgs) As Boolean
            If Not TypeOf args Is GridCommandEventArgs Then Return False
            RaiseEvent ItemCommand(Me, args)
            Return True
        End Function

        Protected Overrides Sub OnPreRender(e As EventArgs)
            MyBase.OnPreRender(e)
            StandInScript.Register(Me)
        End Sub

        Protected Overrides Sub AddAttributesToRender(writer As HtmlTextWriter)
            MyBase.AddAttributesToRender(writer)
            writer.AddAttribute("class", "RadGrid RadGrid_" & Skin)
        End Sub

        Protected Overrides Sub RenderContents(w As HtmlTextWriter)
            Dim view = MasterTableView
            Dim cols = view.Columns.Where(Function(c) c.Visible).ToList()
            Dim nested = view.NestedViewTemplate IsNot Nothing
            Dim sort As String = S("se")
            Dim span = """" & (cols.Count + If(nested, 1, 0)) & """>"
            w.Write("<table class=""rgMasterTable""><thead><tr>" & If(nested, "<th class=""rgHeader""></th>", ""))
            For Each c In cols
                c.HeaderStyle.AddAttributesToRender(w)
                w.AddAttribute("class", "rgHeader")
                w.RenderBeginTag(HtmlTextWriterTag.Th)
                Dim text = HttpUtility.HtmlEncode(c.HeaderText)
                If AllowSorting AndAlso c.SortExpression <> "" Then
                    w.Write(Link("Sort$" & c.SortExpression, text))
                    If sort.StartsWith(c.SortExpression & " ") Then w.Write(If(sort.EndsWith("DESC"), " &#9660;", " &#9650;"))
                Else
                    w.Write(text)
                End If
                w.RenderEndTag()
            Next
            w.Write("</tr>")
            If AllowFilteringByColumn Then
                w.Write("<tr class=""rgFilterRow"">" & If(nested, "<td></td>", ""))
                Dim filter = Page.ClientScript.GetPostBackEventReference(Me, "Filter")
                For Each c In cols
                    w.RenderBeginTag(HtmlTextWriterTag.Td)
                    If Filtered().Contains(c) Then
                        w.AddAttribute("type", "text")
                        w.AddAttribute("name", UniqueID & "$f$" & c.UniqueName)
                        w.AddAttribute("value", S("f" & c.UniqueName))
                        If Not c.FilterControlWidth.IsEmpty Then w.AddStyleAttribute("width", c.FilterControlWidth.ToString())
                        If c.AutoPostBackOnFilter Then w.AddAttribute("onchange", filter)
                        w.AddAttribute("onkeydown", "if(event.keyCode==13){" & filter & ";return false}")
                        w.RenderBeginTag(HtmlTextWriterTag.Input)
                        w.RenderEndTag()
                    End If
                    w.RenderEndTag()
                Next
                w.Write("</tr>")
            End If
            w.Write("</thead><tbody>")
            For Each item In view.Items
                item.RenderControl(w)
            Next
            If _total = 0 Then w.Write("<tr><td colspan=" & span & "No records to display.</td></tr>")
            w.Write("</tbody>")
            If AllowPaging Then
                Dim index = CInt(S("pi", 0))
                w.Write("<tfoot><tr class=""rgPager""><td colspan=" & span)
                If index > 0 Then w.Write(Link("Page$" & (index - 1), "&lt; Prev"))
                For p = 0 To _pages - 1
                    w.Write(If(p = index, "<b>" & (p + 1) & "</b>", Link("Page$" & p, p + 1)))
                Next
                If index < _pages - 1 Then w.Write(Link("Page$" & (index + 1), "Next &gt;"))
                w.Write(String.Format(" &nbsp; Page {0} of {1}, items {2} to {3} of {4}.</td></tr></tfoot>",
                    index + 1, _pages, Math.Min(_total, index * PageSize + 1), index * PageSize + view.Items.Count, _total))
            End If
            w.Write("</table>")
        End Sub
    End Class

    Public Class GridTableView
        Public ReadOnly Property SortExpressions As GridSortExpressionCollection
        Public Property NestedViewTemplate As ITemplate
        Public Property DataKeyNames As String() = {}
        Public Property ClientDataKeyNames As String() = {}
        Public Property HierarchyLoadMode As GridChildLoadMode
        Public ReadOnly Property Columns As New GridColumnCollection
        Public ReadOnly Property NestedViewSettings As New GridNestedViewSettings
        Public ReadOnly Property Items As New List(Of GridDataItem)

        Friend Sub New(grid As RadGrid)
            SortExpressions = New GridSortExpressionCollection(grid)
        End Sub

        Public Function GetColumn(uniqueName As String) As GridColumn
            Return Columns.First(Function(c) c.UniqueName = uniqueName)
        End Function

        Public Sub ExpandItem(index As Integer)
            Items(index).Expanded = True
        End Sub
    End Class

    ' One sort expression at a time, kept by the grid.
    Public Class GridSortExpressionCollection
        Private ReadOnly _grid As RadGrid

        Friend Sub New(grid As RadGrid)
            _grid = grid
        End Sub

        Public Sub AddSortExpression(expression As String)
            Dim parts = expression.Trim().Split(" "c)
            _grid.S("se") = If(parts(0) = "", "", parts(0) & If(parts.Last().ToUpperInvariant() = "DESC", " DESC", " ASC"))
        End Sub

        Public Sub Clear()
            _grid.S("se") = ""
        End Sub

        Public Function GetSortString() As String
            Return _grid.S("se")
        End Function
    End Class

    Public Class GridColumn
        Public Property UniqueName As String = ""
        Public Property HeaderText As String = ""
        Public Property DataField As String = ""
        Public Property SortExpression As String = ""
        Public Property DataType As Type
        Public Property Visible As Boolean = True
        Public Property AllowFiltering As Boolean = True
        Public Property AutoPostBackOnFilter As Boolean
        Public Property CurrentFilterFunction As GridKnownFunction
        Public Property FilterControlWidth As Unit
        Public ReadOnly Property HeaderStyle As New TableItemStyle
        Public ReadOnly Property ItemStyle As New TableItemStyle
    End Class

    Public Class GridTemplateColumn
        Inherits GridColumn
        Public Property ItemTemplate As ITemplate
    End Class

    ''' <summary>
    ''' Adds nothing here: its cells and filter box are those of a plain column, where Telerik's
    ''' puts a date picker in its filter cell.
    ''' </summary>
    Public Class GridDateTimeColumn
        Inherits GridColumn
    End Class

    Public Class GridColumnCollection
        Inherits List(Of GridColumn)
    End Class

    ' A row's container: a data row, or (as a plain GridItem) the nested view under one, carrying its parent's data row.
    Public Class GridItem
        Inherits Control
        Implements INamingContainer, IDataItemContainer

        Friend ReadOnly Grid As RadGrid
        Public ReadOnly Property DataItem As Object Implements IDataItemContainer.DataItem
        Public ReadOnly Property ItemIndex As Integer Implements IDataItemContainer.DataItemIndex, IDataItemContainer.DisplayIndex

        Friend Sub New(grid As RadGrid, dataItem As Object, itemIndex As Integer)
            Me.Grid = grid
            Me.DataItem = dataItem
            Me.ItemIndex = itemIndex
        End Sub

        ' The nested view binds here with its data source set to its row. Data-bound controls that already
        ' prerendered rebind at once when a parameter changes, so the row sets it again just before rendering.
        Protected Overrides Sub OnPreRender(e As EventArgs)
            If Not TypeOf Me Is GridDataItem Then
                Grid.SetRelation(DataItem)
                DataBind()
            End If
            MyBase.OnPreRender(e)
        End Sub

        ' Lets the nested view's controls find data sources outside the grid (DataSourceID).
        Protected Overrides Function FindControl(id As String, pathOffset As Integer) As Control
            Dim found = MyBase.FindControl(id, pathOffset)
            Return If(found Is Nothing AndAlso Not TypeOf Me Is GridDataItem, Grid.NamingContainer.FindControl(id), found)
        End Function

        Protected Overrides Function OnBubbleEvent(source As Object, args As EventArgs) As Boolean
            If Not TypeOf args Is CommandEventArgs Then Return False
            RaiseBubbleEvent(Me, New GridCommandEventArgs(Me, args))
            Return True
        End Function
    End Class

    Public Class GridDataItem
        Inherits GridItem
        Private _expanded As Boolean
        Private _nested As GridItem

        Friend Sub New(grid As RadGrid, dataItem As Object, itemIndex As Integer)
            MyBase.New(grid, dataItem, itemIndex)
        End Sub

        Default Public ReadOnly Property Item(uniqueName As String) As TableCell
            Get
                Return Controls(Grid.MasterTableView.Columns.FindIndex(Function(c) c.UniqueName = uniqueName))
            End Get
        End Property

        Public Function GetDataKeyValue(keyName As String) As Object
            Return DataBinder.Eval(DataItem, keyName)
        End Function

        Friend ReadOnly Property Key As String
            Get
                Dim names = Grid.MasterTableView.DataKeyNames
                Return If(names.Length > 0, Convert.ToString(GetDataKeyValue(names(0))), ItemIndex.ToString())
            End Get
        End Property

        Public Property Expanded As Boolean
            Get
                Return _expanded
            End Get
            Set(value As Boolean)
                _expanded = value
                Grid.SetExpanded(Key, value)
                Dim template = Grid.MasterTableView.NestedViewTemplate
                If value AndAlso _nested Is Nothing AndAlso template IsNot Nothing Then
                    _nested = New GridItem(Grid, DataItem, ItemIndex) With {.ID = "nv"}
                    template.InstantiateIn(_nested)
                    Controls.Add(_nested)
                End If
                If _nested IsNot Nothing Then _nested.Visible = value
            End Set
        End Property

        Protected Overrides Sub Render(w As HtmlTextWriter)
            Dim view = Grid.MasterTableView
            Dim cols = view.Columns.Where(Function(c) c.Visible).Count()
            For Each name In view.ClientDataKeyNames
                w.AddAttribute("data-key-" & name, Convert.ToString(DataBinder.Eval(DataItem, name)))
            Next
            w.AddAttribute("class", If(ItemIndex Mod 2 = 0, "rgRow", "rgAltRow"))
            If Grid.ClientSettings.EnableRowHoverStyle Then
                w.AddAttribute("onmouseover", "this.classList.add('rgHoveredRow')")
                w.AddAttribute("onmouseout", "this.classList.remove('rgHoveredRow')")
            End If
            w.RenderBeginTag(HtmlTextWriterTag.Tr)
            If view.NestedViewTemplate IsNot Nothing Then
                w.Write("<td><input type=""button"" class=""" & If(Expanded, "rgCollapse"" value=""-"" title=""Collapse", "rgExpand"" value=""+"" title=""Expand") &
                        """ onclick=""" & Page.ClientScript.GetPostBackEventReference(Grid, "Expand$" & ItemIndex) & """ /></td>")
            End If
            For i = 0 To view.Columns.Count - 1
                If view.Columns(i).Visible Then Controls(i).RenderControl(w)
            Next
            w.RenderEndTag()
            If Expanded AndAlso _nested IsNot Nothing Then
                w.Write("<tr class=""rgNestedRow""><td></td><td colspan=""" & cols & """>")
                Grid.SetRelation(DataItem)
                _nested.RenderControl(w)
                w.Write("</td></tr>")
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Has no members here; Telerik's carries RebindReason and IsFromDetailTable.
    ''' </summary>
    Public Class GridNeedDataSourceEventArgs
        Inherits EventArgs
    End Class

    Public Class GridCommandEventArgs
        Inherits CommandEventArgs
        Public ReadOnly Property Item As GridItem

        Friend Sub New(item As GridItem, e As CommandEventArgs)
            MyBase.New(e)
            Me.Item = item
        End Sub
    End Class

End Namespace
