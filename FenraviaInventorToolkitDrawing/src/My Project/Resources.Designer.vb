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
                    resourceMan = New Global.System.Resources.ResourceManager("Fenravia.InventorToolkit.Drawing.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property deleteOrphanedLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("deleteOrphanedLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property deleteOrphanedSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("deleteOrphanedSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property openFromBalloonLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("openFromBalloonLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property openFromBalloonSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("openFromBalloonSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property renumberBalloonLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("renumberBalloonLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property renumberBalloonSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("renumberBalloonSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property turnOffLayer() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("turnOffLayer", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
