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
                    resourceMan = New Global.System.Resources.ResourceManager("Fenravia.InventorToolkit.ExportBOM.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property ButtonExportBOMLarge() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("ButtonExportBOMLarge", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ButtonExportBOMSmall() As System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("ButtonExportBOMSmall", resourceCulture), System.Drawing.Icon)
            End Get
        End Property

    End Module
End Namespace
