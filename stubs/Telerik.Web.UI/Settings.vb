' Stands in for the Telerik control suite: settings kept for its client side, as plain properties.
Namespace Telerik.Web.UI

    Public Enum GridPagerMode
        NextPrevAndNumeric
    End Enum

    ''' <summary>
    ''' Each enum here has only one or two members, where Telerik's have more; GridKnownFunction
    ''' there also has StartsWith, EqualTo and others.
    ''' </summary>
    Public Enum GridKnownFunction
        NoFilter
        Contains
    End Enum

    Public Enum GridChildLoadMode
        ServerBind
    End Enum

    Public Enum AnimationType
        OutQuint
    End Enum

    Public Class AnimationSettings
        Public Property [Type] As AnimationType
        Public Property Duration As Integer
    End Class

    Public Class GridPagerStyle
        Public Property Mode As GridPagerMode
    End Class

    Public Class GridGroupingSettings
        Public Property CaseSensitive As Boolean = True
    End Class

    Public Class GridSelecting
        Public Property AllowRowSelect As Boolean
    End Class

    Public Class GridResizing
        Public Property AllowResizeToFit As Boolean
        Public Property AllowColumnResize As Boolean
        Public Property AllowRowResize As Boolean
        Public Property ResizeGridOnColumnResize As Boolean
        Public Property ClipCellContentOnResize As Boolean
        Public Property EnableRealTimeResize As Boolean
    End Class

    Public Class GridClientSettings
        Public Enum GridColumnsReorderMethod
            Reorder
        End Enum
        Public Property AllowColumnsReorder As Boolean
        Public Property ReorderColumnsOnClient As Boolean
        Public Property ColumnsReorderMethod As GridColumnsReorderMethod
        Public Property EnableRowHoverStyle As Boolean
        Public ReadOnly Property Selecting As New GridSelecting
        Public ReadOnly Property Resizing As New GridResizing
    End Class

    Public Class GridFilterMenu
        Public Property Skin As String
        Public Property EnableTheming As Boolean
        Public ReadOnly Property CollapseAnimation As New AnimationSettings
    End Class

    Public Class GridRelationFields
        Public Property DetailKeyField As String
        Public Property MasterKeyField As String
    End Class

    Public Class GridTableViewRelation
        Inherits List(Of GridRelationFields)
    End Class

    Public Class GridNestedViewSettings
        Public Property DataSourceID As String
        Public ReadOnly Property ParentTableRelation As New GridTableViewRelation
    End Class

    Public Class MenuItemGroupSettings
        Public Property OffsetX As Integer
        Public Property OffsetY As Integer
    End Class

End Namespace
