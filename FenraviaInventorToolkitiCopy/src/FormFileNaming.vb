' A Windows Forms dialog that gathers naming and placement choices for copying an Inventor
' assembly: folder base name, project number, file suffix, two option flags, and the level of
' detail and design view to place. The constructor stores the caller's values, and Load copies
' them into the controls and fills both combo boxes from the source assembly's representations.
' Each text box edit writes its public property at once, is checked by CheckEntry, and refreshes a
' preview path. Initialized keeps the combo box handlers from changing the placement properties
' while Load is filling them. The chosen values stay in the public properties after the form
' closes.
Imports Fenravia.InventorToolkit.Base

Public Class FormFileNaming
    Public Shared ToolName As String = "iCopy"
    Public Shared ScreenLeft As Integer
    Public Shared ScreenTop As Integer
    Public Shared Title As String
    Public Property FolderBaseName As String
    Public Property ProjectNo As String
    Public Property FileSuffix As String
    Public Property AdaptivityInitiallyOff As Boolean
    Public Property SkipRebuildUntilFinished As Boolean
    Public Shared TargetFolder As String
    Public Shared SourceAsmFileName As String
    Public Shared SourceAsmName As String
    Public Shared AppName As String
    Public Property PlacementLOD As String
    Public Property PlacementViewRep As String
    ''' <summary>
    ''' These document references and the other Shared fields belong to the class, not to one form,
    ''' so every new instance overwrites them.
    ''' </summary>
    Public Shared oSourceAsmDoc As Inventor.AssemblyDocument
    Public Shared oTopLevelGA As Inventor.AssemblyDocument
    ''' <summary>
    ''' Shared flag that is False while Load fills the combo boxes and True afterwards. The
    ''' SelectedIndexChanged handlers read it.
    ''' </summary>
    Public Shared Initialized As Boolean
    Private sendercommand As CustomCommand

    Sub New(ScreenLeftInput As Integer,
            ScreenTopInput As Integer,
            TitleInput As String,
            ByRef FolderBaseNameInput As String,
            ByRef ProjectNoInput As String,
            ByRef FileSuffixInput As String,
            TargetFolderInput As String,
            SourceAsmFileNameInput As String,
            SourceAsmNameInput As String,
            AdaptivityInitiallyOffInput As Boolean,
            SkipRebuildUntilFinishedInput As Boolean,
            AppNameInput As String,
            ByRef PlacementLODInput As String,
            ByRef PlacementViewRepInput As String,
            ByVal oSourceAsmDocInput As Inventor.AssemblyDocument,
            ByVal oTopLevelGAInput As Inventor.AssemblyDocument,
            icopycommand As CustomCommand
            )
        ' The ByRef parameters are only read here. Later edits therefore reach the caller through
        ' the properties, not through these arguments.
        ScreenLeft = ScreenLeftInput
        ScreenTop = ScreenTopInput
        FolderBaseName = FolderBaseNameInput
        ProjectNo = ProjectNoInput
        FileSuffix = FileSuffixInput
        AdaptivityInitiallyOff = AdaptivityInitiallyOffInput
        SkipRebuildUntilFinished = SkipRebuildUntilFinishedInput
        TargetFolder = TargetFolderInput
        SourceAsmFileName = SourceAsmFileNameInput
        SourceAsmName = SourceAsmNameInput
        AppName = AppNameInput
        PlacementLOD = PlacementLODInput
        PlacementViewRep = PlacementViewRepInput
        oSourceAsmDoc = oSourceAsmDocInput
        oTopLevelGA = oTopLevelGAInput
        sendercommand = icopycommand

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub FormFileNaming_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Cleared before the combo boxes are filled, so selection events raised during Load keep
        ' the constructor's PlacementLOD and PlacementViewRep.
        Initialized = False

        Dim iToolTip As New ToolTip()
        iToolTip.AutoPopDelay = 8000
        iToolTip.InitialDelay = 1000
        iToolTip.ReshowDelay = 500
        iToolTip.ShowAlways = True

        ' Offsets the dialog by 5 pixels from the position the caller passed in.
        Me.Left = ScreenLeft + 5
        Me.Top = ScreenTop + 5
        TextBoxFileSuffix.Text = FileSuffix
        TextBoxFolderBaseName.Text = FolderBaseName
        TextBoxProjectNo.Text = ProjectNo
        CheckBoxAdaptivityOff.Checked = AdaptivityInitiallyOff
        CheckBoxSkipRebuildUntilFinished.Checked = SkipRebuildUntilFinished

        Dim arrayLODs As String() = CreateArrayOfLODs(oSourceAsmDoc.ComponentDefinition.RepresentationsManager.LevelOfDetailRepresentations)
        Dim arrayViewReps As String() = CreateArrayOfViewReps(oSourceAsmDoc.ComponentDefinition.RepresentationsManager.DesignViewRepresentations)

        'Check and set initial placement LOD setting if TG active LOD is 'Master' LOD
        ComboBoxLODs.Items.Clear()

        ' When the top-level assembly is in the Master level of detail, Master is the only choice
        ' offered, and the tooltip explains why. Otherwise every level-of-detail name in the
        ' source assembly is listed.
        If oTopLevelGA.LevelOfDetailName = "Master" Then
            ComboBoxLODs.Items.Add("Master")
            iToolTip.SetToolTip(ComboBoxLODs, "Only the 'Master' Level of Detail (LOD) can be placed into the top level assembly, as the top level assembly is currently in the 'Master' LOD. Please cancel and switch to a custom LOD in the top level if you wish to place a custom LOD iCopy assembly...")
        Else
            ComboBoxLODs.Items.AddRange(arrayLODs)
        End If
        ' Both branches show Master. Because Initialized is still False, this does not change
        ' PlacementLOD.
        ComboBoxLODs.Text = "Master"

        'Check and set initial placement View Rep setting if TG active view rep is 'Master' LOD
        ComboBoxVRs.Items.Clear()
        ' Applies the same Master-only rule to the top-level assembly's active design view.
        If oTopLevelGA.ComponentDefinition.RepresentationsManager.ActiveDesignViewRepresentation.Name = "Master" Then
            ComboBoxVRs.Items.Add("Master")
            iToolTip.SetToolTip(ComboBoxVRs, "Only the 'Master' View Representation can be placed into the top level assembly, as the top level assembly is currently in the 'Master' View Representation. Please cancel and switch to a custom View Rep in the top level if you wish to place this iCopy assembly with a custom View Rep active...")
        Else
            ComboBoxVRs.Items.AddRange(arrayViewReps)
        End If
        ComboBoxVRs.Text = "Master"

        Initialized = True

    End Sub

    ''' <summary>
    ''' Builds a sorted list of distinct view names. For example, Master, Default, Master becomes
    ''' {Default, Master}.
    ''' </summary>
    Function CreateArrayOfViewReps(ByVal oVRs As Inventor.DesignViewRepresentations) As String()
        Dim listVRs As New List(Of String)
        Dim sName As String
        For Each oVR As Inventor.DesignViewRepresentation In oVRs
            sName = oVR.Name
            If Not listVRs.Contains(sName) Then
                listVRs.Add(sName)
            End If
        Next
        listVRs.Sort()
        Return listVRs.ToArray
    End Function

    ''' <summary>
    ''' Same as CreateArrayOfViewReps, but for level-of-detail names.
    ''' </summary>
    Function CreateArrayOfLODs(ByVal oLODs As Inventor.LevelOfDetailRepresentations) As String()
        Dim listLOD As New List(Of String)
        Dim sName As String
        For Each oLOD As Inventor.LevelOfDetailRepresentation In oLODs
            sName = oLOD.Name
            If Not listLOD.Contains(sName) Then
                listLOD.Add(sName)
            End If
        Next
        listLOD.Sort()
        Return listLOD.ToArray
    End Function

    Private Sub TextBoxFileSuffix_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxFileSuffix.TextChanged
        ' sender is late-bound, so .Text is resolved at run time. The property is set before
        ' CheckEntry runs; if CheckEntry rewrites the text, TextChanged fires again and stores the
        ' cleaned value.
        FileSuffix = sender.Text
        CheckEntry(sender)
        SetExampleFilenameLabel()
    End Sub

    Private Sub TextBoxProjectNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxProjectNo.TextChanged
        ProjectNo = sender.Text
        CheckEntry(sender)
        SetExampleFilenameLabel()
    End Sub

    Private Sub TextBoxFolderBaseName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxFolderBaseName.TextChanged
        FolderBaseName = sender.Text
        CheckEntry(sender)
        SetExampleFilenameLabel()
    End Sub

    Sub SetExampleFilenameLabel()

        Dim FilenameLength As Integer = 75
        Dim OffsetFactorForDots As Integer = 15
        Dim FolderName As String = ""
        Dim FileName As String = ""
        Dim AdditionalFilesCount = 1 'Single or multiple parts...

        ' Preview layout: Target\Base-1\SourceAsm-Suffix-Project-1.iam, with the counter fixed at
        ' 1.
        FolderName = TargetFolder & "\" & FolderBaseName & "-" & AdditionalFilesCount & "\"
        Dim FileBaseName As String = SourceAsmName & "-" & FileSuffix & "-" & ProjectNo & "-" & AdditionalFilesCount & ".iam"
        FileName = FolderName & FileBaseName
        ' Long previews are trimmed to exactly 75 characters. For a 100-character path, 40
        ' characters (100-75+15) are removed starting at index 10 and 15 dots are inserted there:
        ' 100-40+15 = 75.
        If FileName.Length > FilenameLength Then
            Dim InsertDots As String = ""
            For i As Integer = 1 To OffsetFactorForDots
                InsertDots = InsertDots + "."
            Next
            ' Starting at index 10 keeps the first ten characters, such as the drive and the start
            ' of the folder, visible.
            FileName = FileName.Remove(6 + 4, (FileName.Length - FilenameLength) + OffsetFactorForDots) 'Remove From 10 Characters
            FileName = FileName.Insert(6 + 4, InsertDots) 'Then Insert Specified Dots At Same Location.
        End If
        LabelExampleFilename.Text = FileName

    End Sub

    ''' <summary>
    ''' Regex character class of rejected punctuation. The doubled quote is an escaped double quote.
    ''' Hyphen, underscore, letters, digits and spaces are not in the class, so they pass.
    ''' </summary>
    Private Const illegalchars As String = "[`~!@#$%^&*()+={}\[\]\\|:;""'<>,.?/]"

    Private Function CheckIfEntryOk(Entry As String) As Boolean
        Dim junk As New System.Text.RegularExpressions.Regex(illegalchars)
        ' True when no rejected character appears anywhere in the entry. An empty entry passes.
        Return Not junk.IsMatch(Entry)
    End Function

    Private Sub TextBoxFileSuffix_Leave(sender As Object, e As EventArgs) Handles TextBoxFileSuffix.Leave
    End Sub

    ''' <summary>
    ''' Selects the whole text and restores the normal background colour, so the user can retype the
    ''' corrected entry.
    ''' </summary>
    Private Sub HighlightText1(ByRef Sender As TextBox)
        Sender.Select()
        Sender.SelectionStart = 0
        Sender.SelectionLength = Sender.Text.Length
        Sender.BackColor = SystemColors.Window
    End Sub

    ''' <summary>
    ''' Invalid characters are checked before length. After stripping, the method exits, but the
    ''' Text assignment re-raises TextChanged, which runs the length check on the cleaned text. For
    ''' example, AB#CDEFGHIJKL loses the # to give ABCDEFGHIJKL (12 characters), and the second pass
    ''' truncates it to ABCDEFGHIJ.
    ''' </summary>
    Sub CheckEntry(ByRef Sender As Object)
        Dim MaxNameLength As Integer = 10
        'CHECK SENDER TEXTBOX FOR ILLEGAL CHARACTERS
        If CheckIfEntryOk(Sender.Text) = False Then
            MsgBox("Entry is not valid - character(s) not permitted......", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, Title)
            Sender.Text = System.Text.RegularExpressions.Regex.Replace(Sender.Text, illegalchars, "")
            HighlightText1(Sender)
            Exit Sub
        End If
        'CHECK SENDER TEXTBOX LEN() AND SIZE APPROPRIATELY
        If Len(Sender.Text) > MaxNameLength Then
            MsgBox("Name is too long - " & MaxNameLength & " characters permitted...", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, Title)
            ' Remove(MaxNameLength) keeps the first 10 characters. Like the strip above, this
            ' assignment fires TextChanged again, and that pass finds the text valid.
            Sender.text = Sender.Text.ToString.Remove(MaxNameLength)
            HighlightText1(Sender)
        End If
    End Sub

    Private Sub ButtonOK_Click(sender As System.Object, e As System.EventArgs) Handles ButtonOK.Click
        ' Closes without further checks. The properties already hold the latest values, because
        ' each handler writes them immediately.
        Me.Close()
    End Sub

    Private Sub TextBoxProjectNo_Leave(sender As Object, e As EventArgs) Handles TextBoxProjectNo.Leave
        ' Only warns. Focus is not held, and an empty project number stays in ProjectNo.
        If String.IsNullOrWhiteSpace(sender.Text) Then
            MsgBox("You must enter a value for this field!", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, Title)
        End If
    End Sub

    Private Sub TextBoxFolderBaseName_Leave(sender As Object, e As EventArgs) Handles TextBoxFolderBaseName.Leave
    End Sub

    Private Sub CheckBoxAdaptivityOff_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxAdaptivityOff.CheckedChanged
        ' Late-bound read of the check box state, kept in the public property.
        AdaptivityInitiallyOff = sender.Checked()
    End Sub

    Private Sub CheckBoxSkipRebuildUntilFinished_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxSkipRebuildUntilFinished.CheckedChanged
        SkipRebuildUntilFinished = sender.Checked()
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        Try
            ' Any exception raised while showing help produces the same message about the PDF
            ' file.
            sendercommand.Showhelp()
        Catch
            MsgBox(Chr(10) + "Failed to locate the PDF help file." + Chr(10), MsgBoxStyle.OkOnly, Title)
        End Try
    End Sub

    Private Sub ComboBoxLODs_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxLODs.SelectedIndexChanged
        ' Ignores selection changes raised while Load is populating the list.
        If Initialized Then
            PlacementLOD = sender.Text()
        End If
    End Sub

    Private Sub ComboBoxVRs_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxVRs.SelectedIndexChanged
        ' Same guard as the level-of-detail combo box. After Load, each new selection replaces
        ' PlacementViewRep.
        If Initialized Then
            PlacementViewRep = sender.Text()
        End If
    End Sub
End Class
