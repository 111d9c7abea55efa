' Keeps the export dialog's settings as auto-implemented properties that the rest of the partial
' form and its callers can read and set. The name and DXF text formats start as the same string.
' Each of the four profiles (outer, inner, bend up, bend down) has its own visibility, color, line
' type and name.
Partial Public Class ExportControls
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts False and is never set in this file.
    ''' </summary>
    Public Property DXFExportPressed() As Boolean = False
    ''' <summary>
    ''' The format and layer properties start at the values given here; the others keep their
    ''' type's default (Nothing for a String) until assigned.
    ''' </summary>
    Public Property ExportLocation() As String
    Public Property ExportFileFormat() As String = "[Part NumberPROP[-[QTYPROP[-Quantity"
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so string calls on it don't fail before it is
    ''' assigned.
    ''' </summary>
    Public Property ExportFileFormatReadable() As String = ""
    Public Property ExportFormatReadableDXFText() As String = ""
    Public Property ExportFormatDXFText() As String = "[Part NumberPROP[-[QTYPROP[-Quantity"
    Public Property AddTextInsideDXF() As Boolean = False
    Public Property SameTextAsFilename() As Boolean = False
    Public Property OuterProfileVisibility() As Boolean
    Public Property InnerProfileVisibility() As Boolean
    Public Property BendUpVisibility() As Boolean
    Public Property BendDownVisibility() As Boolean
    ''' <summary>
    ''' Each color is held as text with three comma-separated parts, not as a Color value.
    ''' </summary>
    Public Property OuterProfileColor() As String = "0,0,0"
    Public Property InnerProfileColor() As String = "0,0,0"
    Public Property BendUpColor() As String = "0,0,0"
    Public Property BendDownColor() As String = "0,0,0"
    Public Property OuterProfileLineType() As String = "Solid"
    Public Property InnerProfileLineType() As String = "Solid"
    Public Property BendUpLineType() As String = "Solid"
    Public Property BendDownLineType() As String = "Solid"
    Public Property OuterProfileName() As String = "OUTER"
    Public Property InnerProfileName() As String = "INNER"
    Public Property BendUpName() As String = "BENDUP"
    Public Property BendDownName() As String = "BENDDOWN"
    Public Property MergePolylines() As Boolean
    Public Property RebaseGeometry() As Boolean
    Public Property SimplifySplines() As Boolean
    Public Property DXFVersion() As String
    ''' <summary>
    ''' Starts at 1, unlike the other Integer setting, DecimalPlaces, which starts at 0.
    ''' </summary>
    Public Property ExportLocationRadioBox() As Integer = 1
    Public Property DXFTextLocation() As String
    Public Property DXFTextSizeIsFixed() As Boolean
    Public Property DXFTextSizeFixed() As String
    Public Property DXFTextSizeScaled() As String
    Public Property RowMerging() As String
    Public Property FilterOutReferenceComps() As Boolean
    Public Property FilterOutInvisibleComps() As Boolean
    Public Property IncludeThicknessUnits() As Boolean
    Public Property DecimalPlaces() As Integer

    ''' <summary>
    ''' Because it is declared WithEvents, Handles clauses can attach to this item's events; it
    ''' stays Nothing until assigned.
    ''' </summary>
    Private WithEvents ToolStripOpenAll As System.Windows.Forms.ToolStripItem
End Class
