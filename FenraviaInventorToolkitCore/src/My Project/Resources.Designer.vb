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
                    resourceMan = New Global.System.Resources.ResourceManager("Fenravia.InventorToolkit.Core.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property ButtonAlignedExtents() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonAlignedExtents", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonAlignedExtentsLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonAlignedExtentsLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonAlignedExtentsSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonAlignedExtentsSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonAsmVisibilityToggleLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonAsmVisibilityToggleLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonAsmVisibilityToggleSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonAsmVisibilityToggleSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property buttonCOGworkpointlarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("buttonCOGworkpointlarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property buttonCOGworkpointsmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("buttonCOGworkpointsmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonEnhancedSaveAsLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonEnhancedSaveAsLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonEnhancedSaveAsSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonEnhancedSaveAsSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonIntersectionsLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonIntersectionsLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonIntersectionsSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonIntersectionsSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonResetNameLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonResetNameLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonResetNameSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonResetNameSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonToggleShadedEdgesLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonToggleShadedEdgesLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonToggleShadedEdgesSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonToggleShadedEdgesSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonVisibilityAxesOffLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonVisibilityAxesOffLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonVisibilityAxesOffSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonVisibilityAxesOffSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonVisibilityAxesOnLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonVisibilityAxesOnLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonVisibilityAxesOnSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonVisibilityAxesOnSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonVisibilityBodiesOffLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonVisibilityBodiesOffLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonVisibilityBodiesOffSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonVisibilityBodiesOffSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonVisibilityBodiesOnLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonVisibilityBodiesOnLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonVisibilityBodiesOnSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonVisibilityBodiesOnSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonVisibilityDimsOffLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonVisibilityDimsOffLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonVisibilityDimsOffSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonVisibilityDimsOffSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonVisibilityDimsOnLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonVisibilityDimsOnLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonVisibilityDimsOnSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonVisibilityDimsOnSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonVisibilityPlanesOffLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonVisibilityPlanesOffLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonVisibilityPlanesOffSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonVisibilityPlanesOffSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonVisibilityPlanesOnLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonVisibilityPlanesOnLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonVisibilityPlanesOnSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonVisibilityPlanesOnSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonVisibilityPointsOffLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonVisibilityPointsOffLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonVisibilityPointsOffSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonVisibilityPointsOffSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonVisibilityPointsOnLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonVisibilityPointsOnLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonVisibilityPointsOnSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonVisibilityPointsOnSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonVisibilitySketchOffLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonVisibilitySketchOffLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonVisibilitySketchOffSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonVisibilitySketchOffSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonVisibilitySketchOnLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonVisibilitySketchOnLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonVisibilitySketchOnSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonVisibilitySketchOnSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonVisibilitySurfacesOffLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonVisibilitySurfacesOffLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonVisibilitySurfacesOffSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonVisibilitySurfacesOffSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonVisibilitySurfacesOnLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonVisibilitySurfacesOnLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonVisibilitySurfacesOnSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonVisibilitySurfacesOnSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property copyandreplacelarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("copyandreplacelarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property copyandreplacesmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("copyandreplacesmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FolderLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FolderLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FolderSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FolderSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico16MCColoriser() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ico16MCColoriser", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico16MCCopyWithConstraints() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ico16MCCopyWithConstraints", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Ico16MCMidMate() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Ico16MCMidMate", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico16MCPartReplay() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ico16MCPartReplay", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico16MCSuppress() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ico16MCSuppress", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico32MCColoriser() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ico32MCColoriser", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico32MCCopyWithConstraints() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ico32MCCopyWithConstraints", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Ico32MCMidMate() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Ico32MCMidMate", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico32MCPartReplay() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ico32MCPartReplay", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico32MCSuppress() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ico32MCSuppress", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property replacereferencelarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("replacereferencelarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property replacereferencesmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("replacereferencesmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
