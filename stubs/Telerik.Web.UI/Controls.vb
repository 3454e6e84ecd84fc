' Stand-in for the Telerik.Web.UI control suite: the ajax, script, menu and skin types the Queued
' Emails page calls, as plain controls and properties. Postbacks are ordinary full-page postbacks.
<Assembly: WebResource("Telerik.Web.UI.Skins.Metro.Common.radActionsSprite.png", "image/png")>

Namespace Telerik.Web
    Public Class SkinRegistrar
        Public Shared Function GetWebResourceUrl(page As Page, type As Type, name As String) As String
            Return page.ClientScript.GetWebResourceUrl(type, name)
        End Function
    End Class
End Namespace

Namespace Telerik.Web.UI
    ''' <summary>Renders its children, or the render method the page hands it.</summary>
    Public Class RadCodeBlock
        Inherits Control
    End Class

    Public Class RadScriptManager
        Inherits ScriptManager
    End Class

    Public Class RadAjaxPanel
        Inherits Panel
    End Class

    ''' <summary>Holds the page's ajax settings and renders nothing.</summary>
    Public Class RadAjaxManager
        Inherits WebControl
        Public ReadOnly Property AjaxSettings As New AjaxSettingsCollection()

        Protected Overrides Sub Render(writer As HtmlTextWriter)
        End Sub
    End Class

    Public Class AjaxSettingsCollection
        Inherits List(Of AjaxSetting)
    End Class

    Public Class AjaxSetting
        Public Property AjaxControlID As String
        Public ReadOnly Property UpdatedControls As New AjaxUpdatedControlsCollection()
    End Class

    Public Class AjaxUpdatedControlsCollection
        Inherits List(Of AjaxUpdatedControl)
    End Class

    Public Class AjaxUpdatedControl
        Public Property ControlID As String
    End Class

    Public Class RadDataBoundControl
        Public Property Skin As String
        Public Property EnableTheming As Boolean
    End Class

    Public Class RadMenu
        Inherits RadDataBoundControl
        Public ReadOnly Property CollapseAnimation As New AnimationSettings()
        Public ReadOnly Property Items As New ListItemCollection()
    End Class

    ''' <summary>Starts with an item for each filter function; the grid offers the items that are left.</summary>
    Public Class GridFilterMenu
        Inherits RadMenu

        Public Sub New()
            For Each name As String In [Enum].GetNames(GetType(GridKnownFunction))
                Items.Add(name)
            Next
        End Sub
    End Class

    Public Class AnimationSettings
        Public Property Type As AnimationType
        Public Property Duration As Integer
    End Class

    Public Enum AnimationType
        OutQuint
    End Enum
End Namespace
