Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>The part's resources, as the Resources designer writes them.</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Fenravia.InventorToolkit.iCopy.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property _16x16QuestionMark() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_16x16QuestionMark", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonExcelPointLinkLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonExcelPointLinkLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonExcelPointLinkSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonExcelPointLinkSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtoniCopyMultipleLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtoniCopyMultipleLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtoniCopyMultipleSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtoniCopyMultipleSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtoniCopySingleLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtoniCopySingleLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtoniCopySingleSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtoniCopySingleSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ColumnPointSelectionPic() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ColumnPointSelectionPic", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CopyIcon() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("CopyIcon", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Info16x16_2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Info16x16_2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PartIcon() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("PartIcon", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ReuseIcon() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("ReuseIcon", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property RowPointSelectionPic() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("RowPointSelectionPic", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
