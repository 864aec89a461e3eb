' Stands in for the Telerik control suite: AJAX manager, panel, code block, script manager, skin registrar.
<Assembly: WebResource("Telerik.Web.UI.Skins.Metro.Common.radActionsSprite.png", "image/png")>

Namespace Telerik.Web.UI

    ' Full postbacks stand in for AJAX: the manager only shows alerts.
    Public Class RadAjaxManager
        Inherits WebControl
        Public ReadOnly Property AjaxSettings As New AjaxSettingsCollection

        Public Sub Alert(message As String)
            Page.ClientScript.RegisterStartupScript(GetType(RadAjaxManager), "alert" & message,
                "window.addEventListener('load',function(){alert('" & HttpUtility.JavaScriptStringEncode(message) & "')});", True)
        End Sub

        ''' <summary>
        ''' Renders nothing, whereas Telerik's manager emits its client-side script object.
        ''' </summary>
        Protected Overrides Sub Render(writer As HtmlTextWriter)
        End Sub
    End Class

    Public Class AjaxSettingsCollection
        Inherits List(Of AjaxSetting)
    End Class

    Public Class AjaxSetting
        Public Property AjaxControlID As String
        Public ReadOnly Property UpdatedControls As New AjaxUpdatedControlsCollection
    End Class

    Public Class AjaxUpdatedControlsCollection
        Inherits List(Of AjaxUpdatedControl)
    End Class

    Public Class AjaxUpdatedControl
        Public Property ControlID As String
    End Class

    Public Class RadAjaxPanel
        Inherits Panel
    End Class

    Public Class RadCodeBlock
        Inherits Control
    End Class

    ''' <summary>
    ''' Inherits Control rather than ScriptManager, as Telerik's does, so it registers no scripts,
    ''' and AsyncPostBackTimeout is stored but never applied.
    ''' </summary>
    Public Class RadScriptManager
        Inherits Control
        Public Property AsyncPostBackTimeout As Integer
    End Class

    ' The styles and scripts the controls share, registered once per page.
    Friend Module StandInScript
        Private Const Block As String = "<style>.rgMasterTable{width:100%;border-collapse:collapse}.rgPager a{margin:0 3px}" &
            ".RadMenu{display:inline-block;white-space:nowrap}.RadMenu ul{list-style:none;margin:0;padding:0}" &
            ".RadMenu li{display:inline-block;position:relative}.RadMenu img{border:0;vertical-align:middle;margin-right:3px}" &
            ".RadMenu li ul{display:none;position:absolute;top:100%;background:#fff;border:1px solid #ccc;z-index:100}.RadMenu li li{display:block}</style><script>" &
            "function radArgs(it){var c=false;return{get_item:function(){return it},set_cancel:function(x){c=x},get_cancel:function(){return c}}}" &
            "function radMenuClick(a){var li=a.parentNode,m=a.closest('.RadMenu'),v=li.getAttribute('data-v')," &
            "it={get_text:function(){return li.getAttribute('data-t')},get_value:function(){return v},set_value:function(x){v=x}}," &
            "e=radArgs(it),f=window[m.getAttribute('data-c')],g=li.querySelector('ul');if(f)f({get_element:function(){return m}},e);" &
            "if(e.get_cancel());else if(g)g.style.display=g.style.display=='block'?'none':'block';" &
            "else if(li.getAttribute('data-p')=='1')__doPostBack(m.getAttribute('data-u'),encodeURIComponent(it.get_text())+'&'+encodeURIComponent(v));return false}" &
            "function radComboChange(s){var o=s.options[s.selectedIndex],e=radArgs({get_text:function(){return o.text},get_value:function(){return o.value}})," &
            "f=window[s.getAttribute('data-c')];if(f)f({get_element:function(){return s}},e);if(e.get_cancel())s.selectedIndex=s.getAttribute('data-i');" &
            "else{s.setAttribute('data-i',s.selectedIndex);if(s.getAttribute('data-p')=='1')__doPostBack(s.name,'')}}</script>"

        Sub Register(control As Control)
            control.Page.ClientScript.GetPostBackEventReference(control, "")
            control.Page.ClientScript.RegisterClientScriptBlock(GetType(StandInScript), "rad", Block)
        End Sub
    End Module

End Namespace

Namespace Telerik.Web

    Public Class SkinRegistrar
        Public Shared Function GetWebResourceUrl(page As Page, type As Type, name As String) As String
            Return page.ClientScript.GetWebResourceUrl(type, name)
        End Function
    End Class

End Namespace
