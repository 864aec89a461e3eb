' Stands in for the Telerik control suite: the combo box.
Namespace Telerik.Web.UI

    Public Class RadComboBox
        Inherits WebControl
        Implements IPostBackDataHandler

        Public Event SelectedIndexChanged(sender As Object, e As RadComboBoxSelectedIndexChangedEventArgs)
        ''' <summary>
        ''' Skin is stored but never used in rendering.
        ''' </summary>
        Public Property Skin As String
        Public Property AutoPostBack As Boolean
        Public Property OnClientSelectedIndexChanging As String = ""
        Public ReadOnly Property Items As New RadComboBoxItemCollection

        Private Property Index As Integer
            Get
                Return If(ViewState("i"), 0)
            End Get
            Set(value As Integer)
                ViewState("i") = value
            End Set
        End Property

        Public ReadOnly Property SelectedValue As String
            Get
                Return If(Index < Items.Count, Items(Index).Value, "")
            End Get
        End Property

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Select)
        End Sub

        Protected Overrides Sub OnPreRender(e As EventArgs)
            MyBase.OnPreRender(e)
            StandInScript.Register(Me)
        End Sub

        Protected Overrides Sub AddAttributesToRender(writer As HtmlTextWriter)
            MyBase.AddAttributesToRender(writer)
            writer.AddAttribute("name", UniqueID)
            writer.AddAttribute("data-i", Index.ToString())
            writer.AddAttribute("data-c", OnClientSelectedIndexChanging)
            writer.AddAttribute("data-p", If(AutoPostBack, "1", "0"))
            writer.AddAttribute("onchange", "radComboChange(this)")
        End Sub

        Protected Overrides Sub RenderContents(writer As HtmlTextWriter)
            For i = 0 To Items.Count - 1
                writer.AddAttribute("value", Items(i).Value)
                If i = Index Then writer.AddAttribute("selected", "selected")
                Items(i).ControlStyle.AddAttributesToRender(writer)
                writer.RenderBeginTag(HtmlTextWriterTag.Option)
                writer.WriteEncodedText(Items(i).Text)
                writer.RenderEndTag()
            Next
        End Sub

        Public Function LoadPostData(postDataKey As String, postCollection As Specialized.NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
            Dim i = Items.FindIndex(Function(x) x.Value = postCollection(postDataKey))
            If i < 0 OrElse i = Index Then Return False
            Index = i
            Return True
        End Function

        Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
            RaiseEvent SelectedIndexChanged(Me, New RadComboBoxSelectedIndexChangedEventArgs())
        End Sub
    End Class

    Public Class RadComboBoxItem
        Inherits WebControl
        Public Property Text As String = ""
        Public Property Value As String = ""
        ''' <summary>
        ''' ImageUrl is stored but never rendered beside the item's text.
        ''' </summary>
        Public Property ImageUrl As String
    End Class

    ''' <summary>
    ''' Carries no data, unlike Telerik's event arguments, which give the new and old text and
    ''' value.
    ''' </summary>
    Public Class RadComboBoxSelectedIndexChangedEventArgs
        Inherits EventArgs
    End Class

    Public Class RadComboBoxItemCollection
        Inherits List(Of RadComboBoxItem)
    End Class

End Namespace
