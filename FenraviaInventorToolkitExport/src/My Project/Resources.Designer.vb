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
                    resourceMan = New Global.System.Resources.ResourceManager("Fenravia.InventorToolkit.Export.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property Button3DPDFLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Button3DPDFLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Button3DPDFSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Button3DPDFSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonDWGLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonDWGLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonDWGSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonDWGSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonDXFLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonDXFLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonDXFSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonDXFSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonExportImageLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonExportImageLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonExportImageSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonExportImageSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonPDFLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonPDFLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonPDFSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonPDFSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonSATLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonSATLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonSATSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonSATSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonSTEPLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonSTEPLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonSTEPSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonSTEPSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DWGLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DWGLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DWGLargeOff() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("DWGLargeOff", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IAMLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("IAMLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IAMLargeOff() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("IAMLargeOff", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IDWLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("IDWLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IDWLargeOff() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("IDWLargeOff", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IPNLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("IPNLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IPNLargeOff() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("IPNLargeOff", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IPTLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("IPTLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IPTLargeOff() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("IPTLargeOff", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SettingsSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SettingsSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
