Partial Public Class ExportControls
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' An auto-property that stays False until something assigns it, so a reader cannot tell
    ''' "dialog cancelled" apart from "never set".
    ''' </summary>
    Public Property DXFExportPressed() As Boolean
    ''' <summary>
    ''' The String auto-properties start as Nothing, not an empty string, and stay that way until
    ''' assigned. Readers must handle Nothing.
    ''' </summary>
    Public Property ExportLocation() As String
    Public Property ExportFileFormat() As String
    Public Property ExportFileFormatReadable() As String
    Public Property ExportFormatReadableDXFText() As String
    Public Property ExportFormatDXFText() As String
    Public Property AddTextInsideDXF() As Boolean
    Public Property SameTextAsFilename() As Boolean
    Public Property OuterProfileVisibility() As Boolean
    Public Property InnerProfileVisibility() As Boolean
    Public Property BendUpVisibility() As Boolean
    Public Property BendDownVisibility() As Boolean
    Public Property OuterProfileColor() As String
    Public Property InnerProfileColor() As String
    Public Property BendUpColor() As String
    Public Property BendDownColor() As String
    Public Property OuterProfileLineType() As String
    Public Property InnerProfileLineType() As String
    Public Property BendUpLineType() As String
    Public Property BendDownLineType() As String
    Public Property OuterProfileName() As String
    Public Property InnerProfileName() As String
    Public Property BendUpName() As String
    Public Property BendDownName() As String
    Public Property MergePolylines() As Boolean
    Public Property RebaseGeometry() As Boolean
    Public Property SimplifySplines() As Boolean
    Public Property DXFVersion() As String
    ''' <summary>
    ''' This Integer auto-property starts at 0 until assigned, so 0 also means "never set".
    ''' </summary>
    Public Property ExportLocationRadioBox() As Integer
    Public Property DXFTextLocation() As String
    Public Property DXFTextSizeIsFixed() As Boolean
    ''' <summary>
    ''' The text sizes are kept as strings, so the reader must parse them and decide what to do with
    ''' text that is not a number.
    ''' </summary>
    Public Property DXFTextSizeFixed() As String
    Public Property DXFTextSizeScaled() As String
    Public Property RowMerging() As String
    Public Property FilterOutReferenceComps() As Boolean
    Public Property FilterOutInvisibleComps() As Boolean
    Public Property IncludeThicknessUnits() As Boolean
    Public Property DecimalPlaces() As Integer

    Private WithEvents ToolStripOpenAll As System.Windows.Forms.ToolStripItem
End Class
