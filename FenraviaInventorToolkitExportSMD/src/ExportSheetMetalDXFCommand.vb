' Wraps a sheet-metal DXF export dialog as an Inventor ribbon command whose options persist in the
' registry between sessions. The constructor registers the button, builds the registry key and
' loads every option into private fields. Each run copies those fields into a new ExportControls
' form, shows it modally and, only when the form's DXFExportPressed is True, copies the form's
' values back into the fields and writes them all to the registry. The fields are the only state
' carried between runs, so GetSettings must have run before the first dialog, and Setsettings
' keeps fields and registry in step.
Imports Fenravia.InventorToolkit.Base
Imports Fenravia.Inventortoolkit.Base.CustomCommand
Imports Inventor
Imports Fenravia.Common.NetUtils

Public Class ExportSheetMetalDXFCommand
    Inherits CustomCommand

    ''' <summary>The stored settings the dialog starts from (GetSettings) and hands back on export (Setsettings).</summary>
    Private regPath As String
    ''' <summary>
    ''' Each field below is pre-filled into the form and read back from it. A new option needs a
    ''' field, an assignment in ExecuteCommand, a read in GetSettings, and both a copy and a write
    ''' in Setsettings, or it will not reach the dialog or survive a restart.
    ''' </summary>
    Private ExportLocation As String
    Private ExportFileFormat As String
    Private ExportFileFormatReadable As String
    Private ExportFormatReadableDXFText As String
    Private ExportFormatDXFText As String
    Private AddTextInsideDXF As Boolean
    Private SameTextAsFilename As Boolean
    Private OuterProfileVisibility As Boolean
    Private InnerProfileVisibility As Boolean
    Private BendUpVisibility As Boolean
    Private BendDownVisibility As Boolean
    Private OuterProfileColor As String
    Private InnerProfileColor As String
    Private BendUpColor As String
    Private BendDownColor As String
    Private OuterProfileLineType As String
    Private InnerProfileLineType As String
    Private BendUpLineType As String
    Private BendDownLineType As String
    Private OuterProfileName As String
    Private InnerProfileName As String
    Private BendUpName As String
    Private BendDownName As String
    Private MergePolylines As Boolean
    Private RebaseGeometry As Boolean
    Private SimplifySplines As Boolean
    Private DXFVersion As String
    ''' <summary>
    ''' Read with a default of 1 and handed to the form unchanged; only ExportControls gives it
    ''' meaning.
    ''' </summary>
    Private ExportLocationRadioBox As Integer
    Private DXFTextLocation As String
    Private DXFTextSizeIsFixed As Boolean
    Private DXFTextSizeFixed As String
    Private DXFTextSizeScaled As String
    Private RowMerging As String
    Private FilterOutReferenceComps As Boolean
    Private FilterOutInvisibleComps As Boolean
    Private IncludeThicknessUnits As Boolean
    Private DecimalPlaces As Integer

    Public Sub New(cmdClientID As String, appLevel As Integer, inventorApp As Inventor.Application, regarea As String)

        MyBase.New()
        cmdStdIcon = My.Resources.ButtonExportSheetMetalDXFSmall
        cmdLargeIcon = My.Resources.ButtonExportSheetMetalDXFLarge
        ' GetSettings at the end of this constructor replaces this with the stored value, or False
        ' when nothing is stored.
        SameTextAsFilename = False

        ' Passed to nothing else in this class; the base class holds it.
        helpbookmark = "Export DXF Help"

        'Call the command definition
        MyBase.CreateButton(1, appLevel, inventorApp, cmdDisplayName, cmdInternalName, CommandTypesEnum.kFilePropertyEditCmdType, cmdClientID, cmdDescription, cmdTooltip, cmdStdIcon, cmdLargeIcon)
        'Save/Read Settings in/from registry:
        regPath = regarea & "DXFFlatPattern"
        ' Must follow the regPath assignment, because every read uses regPath as its key. The key
        ' is plain concatenation with no separator added, so a regarea of "Software\Tools\" gives
        ' "Software\Tools\DXFFlatPattern", and any separator must come at the end of regarea.
        GetSettings()
    End Sub
    ''' <summary>
    ''' Runs only when Level() returns True. If a previous run still has m_commandIsRunning set,
    ''' StopCommand is called first so the new run does not overlap it.
    ''' </summary>
    Protected Overrides Sub ButtonDefinition_OnExecute(ByVal context As Inventor.NameValueMap)
        If Level() Then
            If m_commandIsRunning Then StopCommand()
            ExecuteCommand()
        End If
    End Sub

    ''' <summary>
    ''' Runs the dialog round trip described above, with the button disabled for its whole duration.
    ''' </summary>
    Public Overrides Sub ExecuteCommand()
        'Disable the command to prevent multiple instances of the command to be launched
        ButtonDefinition.Enabled = False
        ' The Finally below re-enables the button whether the dialog closes normally or an
        ' exception is thrown, so the command cannot stay disabled after an error.
        Try
            ' "DXFFlatPattern" is the same suffix used to build regPath in the constructor.
            Dim DXFfrm = New ExportControls(m_application, "DXFFlatPattern", Me)
            ' Fields are copied one by one, so the form always opens with the values from the last
            ' confirmed export, or with the registry defaults on first use.
            DXFfrm.ExportLocation = ExportLocation
            DXFfrm.ExportFileFormat = ExportFileFormat
            DXFfrm.ExportFileFormatReadable = ExportFileFormatReadable
            DXFfrm.ExportFormatReadableDXFText = ExportFormatReadableDXFText
            DXFfrm.ExportFormatDXFText = ExportFormatDXFText
            DXFfrm.AddTextInsideDXF = AddTextInsideDXF
            DXFfrm.SameTextAsFilename = SameTextAsFilename
            DXFfrm.OuterProfileVisibility = OuterProfileVisibility
            DXFfrm.InnerProfileVisibility = InnerProfileVisibility
            DXFfrm.BendUpVisibility = BendUpVisibility
            DXFfrm.BendDownVisibility = BendDownVisibility
            DXFfrm.OuterProfileColor = OuterProfileColor
            DXFfrm.InnerProfileColor = InnerProfileColor
            DXFfrm.BendUpColor = BendUpColor
            DXFfrm.BendDownColor = BendDownColor
            DXFfrm.OuterProfileLineType = OuterProfileLineType
            DXFfrm.InnerProfileLineType = InnerProfileLineType
            DXFfrm.BendUpLineType = BendUpLineType
            DXFfrm.BendDownLineType = BendDownLineType
            DXFfrm.OuterProfileName = OuterProfileName
            DXFfrm.InnerProfileName = InnerProfileName
            DXFfrm.BendUpName = BendUpName
            DXFfrm.BendDownName = BendDownName
            DXFfrm.MergePolylines = MergePolylines
            DXFfrm.RebaseGeometry = RebaseGeometry
            DXFfrm.SimplifySplines = SimplifySplines
            DXFfrm.DXFVersion = DXFVersion
            DXFfrm.ExportLocationRadioBox = ExportLocationRadioBox
            DXFfrm.DXFTextLocation = DXFTextLocation
            DXFfrm.DXFTextSizeIsFixed = DXFTextSizeIsFixed
            DXFfrm.DXFTextSizeFixed = DXFTextSizeFixed
            DXFfrm.DXFTextSizeScaled = DXFTextSizeScaled
            DXFfrm.RowMerging = RowMerging
            DXFfrm.FilterOutReferenceComps = FilterOutReferenceComps
            DXFfrm.FilterOutInvisibleComps = FilterOutInvisibleComps
            DXFfrm.IncludeThicknessUnits = IncludeThicknessUnits
            DXFfrm.DecimalPlaces = DecimalPlaces
            ' ShowDialog blocks until the form closes, so the form's properties read below already
            ' hold the user's final choices.
            DXFfrm.ShowDialog()
            ' When the dialog is closed without DXFExportPressed set, neither the fields nor the
            ' registry change, and the next run shows the previous values again.
            If DXFfrm.DXFExportPressed Then
                Setsettings(DXFfrm)
            End If
            ' Comes after Setsettings, which still reads properties from the form.
            DXFfrm.Dispose()

        Catch ex As Exception
            Try
                ' The inner Try keeps any failure while building or showing this message from
                ' escaping the command, for example ToString on a Nothing InnerException. The
                ' Finally still runs either way.
                MsgBox("Unexpected error. Please check your inputs and contact developer if necessary." & ControlChars.Lf & "Error message:" & ex.InnerException.ToString, vbExclamation, cmdDisplayName)
            Catch ex2 As Exception

            End Try
        Finally
            ButtonDefinition.Enabled = True
        End Try
    End Sub
    ''' <summary>
    ''' Each read passes a default as its third argument, used when no value is stored under the
    ''' key. The defaults match each field's type: strings for colours, names and sizes, Booleans
    ''' for switches, and integers for the radio choice and DecimalPlaces.
    ''' </summary>
    Private Sub GetSettings()
        ExportLocation = RegistryUtils.ReadRegistry(regPath, "ExportLocation", "C:\")
        ExportLocationRadioBox = RegistryUtils.ReadRegistry(regPath, "ExportLocationRadioBox", 1)
        ' Same default as ExportFormatDXFText, so before any save the file-name pattern and the
        ' text placed inside the DXF start out identical.
        ExportFileFormat = RegistryUtils.ReadRegistry(regPath, "ExportFileFormat", "[Part NumberPROP[-[QTYPROP[-Quantity")
        ' Both readable forms default to an empty string, unlike their pattern counterparts above.
        ExportFileFormatReadable = RegistryUtils.ReadRegistry(regPath, "ExportFileFormatReadable", "")
        ExportFormatDXFText = RegistryUtils.ReadRegistry(regPath, "ExportFormatDXFText", "[Part NumberPROP[-[QTYPROP[-Quantity")
        ExportFormatReadableDXFText = RegistryUtils.ReadRegistry(regPath, "ExportFormatReadableDXFText", "")
        AddTextInsideDXF = RegistryUtils.ReadRegistry(regPath, "AddTextInsideDXF", False)
        SameTextAsFilename = RegistryUtils.ReadRegistry(regPath, "SameTextAsFilename", False)
        OuterProfileVisibility = RegistryUtils.ReadRegistry(regPath, "OuterProfileVisibility", True)
        InnerProfileVisibility = RegistryUtils.ReadRegistry(regPath, "InnerProfileVisibility", True)
        BendUpVisibility = RegistryUtils.ReadRegistry(regPath, "BendUpVisibility", False)
        BendDownVisibility = RegistryUtils.ReadRegistry(regPath, "BendDownVisibility", False)
        ' Colours are kept as comma-separated strings; all four default to "0,0,0".
        OuterProfileColor = RegistryUtils.ReadRegistry(regPath, "OuterProfileColor", "0,0,0")
        InnerProfileColor = RegistryUtils.ReadRegistry(regPath, "InnerProfileColor", "0,0,0")
        BendUpColor = RegistryUtils.ReadRegistry(regPath, "BendUpColor", "0,0,0")
        BendDownColor = RegistryUtils.ReadRegistry(regPath, "BendDownColor", "0,0,0")
        OuterProfileLineType = RegistryUtils.ReadRegistry(regPath, "OuterProfileLineType", "Solid")
        InnerProfileLineType = RegistryUtils.ReadRegistry(regPath, "InnerProfileLineType", "Solid")
        BendUpLineType = RegistryUtils.ReadRegistry(regPath, "BendUpLineType", "Solid")
        BendDownLineType = RegistryUtils.ReadRegistry(regPath, "BendDownLineType", "Solid")
        ' Defaults "OUTER", "INNER", "BENDUP" and "BENDDOWN" give each geometry group a distinct
        ' name out of the box.
        OuterProfileName = RegistryUtils.ReadRegistry(regPath, "OuterProfileName", "OUTER")
        InnerProfileName = RegistryUtils.ReadRegistry(regPath, "InnerProfileName", "INNER")
        BendUpName = RegistryUtils.ReadRegistry(regPath, "BendUpName", "BENDUP")
        BendDownName = RegistryUtils.ReadRegistry(regPath, "BendDownName", "BENDDOWN")
        MergePolylines = RegistryUtils.ReadRegistry(regPath, "MergePolylines", False)
        RebaseGeometry = RegistryUtils.ReadRegistry(regPath, "RebaseGeometry", False)
        SimplifySplines = RegistryUtils.ReadRegistry(regPath, "SimplifySplines", False)
        DXFVersion = RegistryUtils.ReadRegistry(regPath, "DXFVersion", "R12")
        DXFTextLocation = RegistryUtils.ReadRegistry(regPath, "DXFTextLocation", "")
        ' With DXFTextSizeIsFixed defaulting to True, the fixed size "8" applies by default, and
        ' DXFTextSizeScaled starts empty.
        DXFTextSizeFixed = RegistryUtils.ReadRegistry(regPath, "DXFTextSizeFixed", "8")
        DXFTextSizeIsFixed = RegistryUtils.ReadRegistry(regPath, "DXFTextSizeIsFixed", True)
        DXFTextSizeScaled = RegistryUtils.ReadRegistry(regPath, "DXFTextSizeScaled", "")
        RowMerging = RegistryUtils.ReadRegistry(regPath, "RowMerging", "")
        FilterOutReferenceComps = RegistryUtils.ReadRegistry(regPath, "FilterOutReferenceComps", True)
        FilterOutInvisibleComps = RegistryUtils.ReadRegistry(regPath, "FilterOutInvisibleComps", True)
        IncludeThicknessUnits = RegistryUtils.ReadRegistry(regPath, "IncludeThicknessUnits", False)

        ' Defaults to 2 when no value is stored.
        DecimalPlaces = RegistryUtils.ReadRegistry(regPath, "DecimalPlaces", 2)
    End Sub
    ''' <summary>
    ''' Works in two phases: first copies every property from the closed form into the fields, then
    ''' writes every field to the registry. Copying first means the writes store the new values, and
    ''' the next ExecuteCommand can pre-fill the form from the fields without reading the registry
    ''' again.
    ''' </summary>
    Private Sub Setsettings(ByVal DXFfrm As ExportControls)
        With DXFfrm
            ExportLocation = .ExportLocation
            ExportFileFormat = .ExportFileFormat
            ExportFileFormatReadable = .ExportFileFormatReadable
            ExportFormatReadableDXFText = .ExportFormatReadableDXFText
            ExportFormatDXFText = .ExportFormatDXFText
            AddTextInsideDXF = .AddTextInsideDXF
            SameTextAsFilename = .SameTextAsFilename
            OuterProfileVisibility = .OuterProfileVisibility
            InnerProfileVisibility = .InnerProfileVisibility
            BendUpVisibility = .BendUpVisibility
            BendDownVisibility = .BendDownVisibility
            OuterProfileColor = .OuterProfileColor
            InnerProfileColor = .InnerProfileColor
            BendUpColor = .BendUpColor
            BendDownColor = .BendDownColor
            OuterProfileLineType = .OuterProfileLineType
            InnerProfileLineType = .InnerProfileLineType
            BendUpLineType = .BendUpLineType
            BendDownLineType = .BendDownLineType
            OuterProfileName = .OuterProfileName
            InnerProfileName = .InnerProfileName
            BendUpName = .BendUpName
            BendDownName = .BendDownName
            MergePolylines = .MergePolylines
            RebaseGeometry = .RebaseGeometry
            SimplifySplines = .SimplifySplines
            DXFVersion = .DXFVersion
            ExportLocationRadioBox = .ExportLocationRadioBox
            DXFTextLocation = .DXFTextLocation
            DXFTextSizeIsFixed = .DXFTextSizeIsFixed
            DXFTextSizeFixed = .DXFTextSizeFixed
            DXFTextSizeScaled = .DXFTextSizeScaled
            RowMerging = .RowMerging
            FilterOutReferenceComps = .FilterOutReferenceComps
            FilterOutInvisibleComps = .FilterOutInvisibleComps
            IncludeThicknessUnits = .IncludeThicknessUnits
            DecimalPlaces = .DecimalPlaces
        End With
        ' Each key string here must match the one used in GetSettings exactly. If a key is renamed
        ' on only one side, the stored value is never read back, and the option falls back to its
        ' default after a restart.
        RegistryUtils.WriteRegistry(regPath, "ExportLocation", ExportLocation)
        RegistryUtils.WriteRegistry(regPath, "ExportFileFormat", ExportFileFormat)
        RegistryUtils.WriteRegistry(regPath, "ExportFileFormatReadable", ExportFileFormatReadable)
        RegistryUtils.WriteRegistry(regPath, "ExportFormatReadableDXFText", ExportFormatReadableDXFText)
        RegistryUtils.WriteRegistry(regPath, "ExportFormatDXFText", ExportFormatDXFText)
        RegistryUtils.WriteRegistry(regPath, "AddTextInsideDXF", AddTextInsideDXF)
        RegistryUtils.WriteRegistry(regPath, "SameTextAsFilename", SameTextAsFilename)
        RegistryUtils.WriteRegistry(regPath, "OuterProfileVisibility", OuterProfileVisibility)
        RegistryUtils.WriteRegistry(regPath, "InnerProfileVisibility", InnerProfileVisibility)
        RegistryUtils.WriteRegistry(regPath, "BendUpVisibility", BendUpVisibility)
        RegistryUtils.WriteRegistry(regPath, "BendDownVisibility", BendDownVisibility)
        RegistryUtils.WriteRegistry(regPath, "OuterProfileColor", OuterProfileColor)
        RegistryUtils.WriteRegistry(regPath, "InnerProfileColor", InnerProfileColor)
        RegistryUtils.WriteRegistry(regPath, "BendUpColor", BendUpColor)
        RegistryUtils.WriteRegistry(regPath, "BendDownColor", BendDownColor)
        RegistryUtils.WriteRegistry(regPath, "OuterProfileLineType", OuterProfileLineType)
        RegistryUtils.WriteRegistry(regPath, "InnerProfileLineType", InnerProfileLineType)
        RegistryUtils.WriteRegistry(regPath, "BendUpLineType", BendUpLineType)
        RegistryUtils.WriteRegistry(regPath, "BendDownLineType", BendDownLineType)
        RegistryUtils.WriteRegistry(regPath, "OuterProfileName", OuterProfileName)
        RegistryUtils.WriteRegistry(regPath, "InnerProfileName", InnerProfileName)
        RegistryUtils.WriteRegistry(regPath, "BendUpName", BendUpName)
        RegistryUtils.WriteRegistry(regPath, "BendDownName", BendDownName)
        RegistryUtils.WriteRegistry(regPath, "MergePolylines", MergePolylines)
        RegistryUtils.WriteRegistry(regPath, "RebaseGeometry", RebaseGeometry)
        RegistryUtils.WriteRegistry(regPath, "SimplifySplines", SimplifySplines)
        RegistryUtils.WriteRegistry(regPath, "DXFVersion", DXFVersion)
        ' The order of the writes does not matter, since each key is written on its own. What
        ' matters is that every field copied above is also written here.
        RegistryUtils.WriteRegistry(regPath, "ExportLocationRadioBox", ExportLocationRadioBox)
        RegistryUtils.WriteRegistry(regPath, "DXFTextLocation", DXFTextLocation)
        RegistryUtils.WriteRegistry(regPath, "DXFTextSizeIsFixed", DXFTextSizeIsFixed)
        RegistryUtils.WriteRegistry(regPath, "DXFTextSizeFixed", DXFTextSizeFixed)
        RegistryUtils.WriteRegistry(regPath, "DXFTextSizeScaled", DXFTextSizeScaled)
        RegistryUtils.WriteRegistry(regPath, "RowMerging", RowMerging)
        RegistryUtils.WriteRegistry(regPath, "FilterOutReferenceComps", FilterOutReferenceComps)
        RegistryUtils.WriteRegistry(regPath, "FilterOutInvisibleComps", FilterOutInvisibleComps)
        RegistryUtils.WriteRegistry(regPath, "IncludeThicknessUnits", IncludeThicknessUnits)
        ' Last write; after this the registry and the fields hold the same values until the next
        ' confirmed export.
        RegistryUtils.WriteRegistry(regPath, "DecimalPlaces", DecimalPlaces)
    End Sub

End Class
