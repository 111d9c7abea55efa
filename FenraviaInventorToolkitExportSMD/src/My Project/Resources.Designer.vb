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
                    resourceMan = New Global.System.Resources.ResourceManager("Fenravia.InventorToolkit.ExportSMDXF.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property ButtonExportSheetMetalDXFLarge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonExportSheetMetalDXFLarge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ButtonExportSheetMetalDXFSmall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ButtonExportSheetMetalDXFSmall", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Cancel32x322() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Cancel32x322", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Dashed() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Dashed", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LightbulbOff() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LightbulbOff", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LightbulbOn() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LightbulbOn", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Pen2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Pen2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Question2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Question2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Save2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Save2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Solid() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Solid", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
