' Stands in for the Telerik control suite: the menu.
Namespace Telerik.Web.UI

    Public Class RadMenu
        Inherits WebControl
        Implements IPostBackEventHandler

        Public Event ItemClick(sender As Object, e As RadMenuEventArgs)
        Public Property Skin As String
        Public Property OnClientItemClicking As String = ""
        Public Property ClickToOpen As Boolean
        Public ReadOnly Property ExpandAnimation As New AnimationSettings
        Public ReadOnly Property CollapseAnimation As New AnimationSettings
        Public ReadOnly Property Items As New RadMenuItemCollection

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
        End Sub

        Protected Overrides Sub OnPreRender(e As EventArgs)
            MyBase.OnPreRender(e)
            StandInScript.Register(Me)
        End Sub

        Protected Overrides Sub AddAttributesToRender(writer As HtmlTextWriter)
            MyBase.AddAttributesToRender(writer)
            writer.AddAttribute("class", "RadMenu RadMenu_" & Skin)
            writer.AddAttribute("data-u", UniqueID)
            writer.AddAttribute("data-c", OnClientItemClicking)
        End Sub

        Protected Overrides Sub RenderContents(writer As HtmlTextWriter)
            RenderItems(writer, Items)
        End Sub

        Private Sub RenderItems(w As HtmlTextWriter, items As RadMenuItemCollection)
            w.RenderBeginTag(HtmlTextWriterTag.Ul)
            For Each it In items
                it.Attributes.AddAttributes(w)
                w.AddAttribute("data-t", it.Text)
                w.AddAttribute("data-v", it.Value)
                w.AddAttribute("data-p", If(it.PostBack, "1", "0"))
                w.RenderBeginTag(HtmlTextWriterTag.Li)
                w.AddAttribute("href", "#")
                w.AddAttribute("onclick", "return radMenuClick(this)")
                w.RenderBeginTag(HtmlTextWriterTag.A)
                If it.ImageUrl <> "" Then
                    w.AddAttribute("src", ResolveUrl(it.ImageUrl))
                    w.AddAttribute("alt", "")
                    w.RenderBeginTag(HtmlTextWriterTag.Img)
                    w.RenderEndTag()
                End If
                w.WriteEncodedText(it.Text)
                w.RenderEndTag()
                If it.Items.Count > 0 Then RenderItems(w, it.Items)
                w.RenderEndTag()
            Next
            w.RenderEndTag()
        End Sub

        ' The argument is the clicked item's text and the value the client script left on it, URI-encoded.
        Public Sub RaisePostBackEvent(eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
            Dim parts = eventArgument.Split("&"c)
            ' e.Item is a new item holding only Text and Value, not the clicked item from Items,
            ' so its Attributes, ImageUrl and child Items are empty; Telerik passes the menu's own
            ' item.
            Dim item As New RadMenuItem With {.Text = Uri.UnescapeDataString(parts(0)), .Value = Uri.UnescapeDataString(parts(1))}
            RaiseEvent ItemClick(Me, New RadMenuEventArgs(item))
        End Sub
    End Class

    Public Class RadMenuItem
        Inherits WebControl
        Public Property Text As String = ""
        Public Property Value As String = ""
        Public Property ImageUrl As String = ""
        Public Property HoveredImageUrl As String
        Public Property ExpandedImageUrl As String
        Public Property FocusedCssClass As String
        Public Property PostBack As Boolean = True
        Public ReadOnly Property GroupSettings As New MenuItemGroupSettings
        Public ReadOnly Property Items As New RadMenuItemCollection
    End Class

    Public Class RadMenuItemCollection
        Inherits List(Of RadMenuItem)
    End Class

    Public Class RadMenuEventArgs
        Inherits EventArgs
        Public ReadOnly Property Item As RadMenuItem

        Public Sub New(item As RadMenuItem)
            Me.Item = item
        End Sub
    End Class

End Namespace
