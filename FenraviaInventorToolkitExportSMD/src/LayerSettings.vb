''' <summary>
''' Edits the export settings for four layers: outer profile, inner profile, bend up and bend down.
''' Each layer has a visibility flag, an "R,G,B" colour string, a "Solid"/"Dashed" line type and a
''' name. The caller fills the Friend properties, and the Load handler paints them onto the controls
''' through SetLayerSettings. From then on, each click or focus loss writes straight back into the
''' matching property. Name boxes are checked against the owning ExportControls form: rejected
''' characters are stripped as they are typed, while blank or over-long names only raise a message
''' on leaving the box. Save closes with DialogResult.OK, and Cancel closes and disposes the form.
''' </summary>
Public Class LayerSettings
    ''' <summary>
    ''' Visibility flags default to False. The matching lightbulb label toggles them on each click,
    ''' and SetLayerSettings draws them at load.
    ''' </summary>
    Friend Property OuterProfileVisibility As Boolean
    Friend Property InnerProfileVisibility As Boolean
    Friend Property BendUpVisibility As Boolean
    Friend Property BendDownVisibility As Boolean
    ''' <summary>
    ''' Colours are stored as decimal "R,G,B" text with no alpha. The string overload of
    ''' SetLabelColor splits that text on commas, and GetRGBAsString produces it again after a
    ''' colour is picked.
    ''' </summary>
    Friend Property OuterProfileColor As String = "0,0,0"
    Friend Property InnerProfileColor As String = "0,0,0"
    Friend Property BendUpColor As String = "0,0,0"
    Friend Property BendDownColor As String = "0,0,0"
    ''' <summary>
    ''' Only the exact text "Solid" shows the solid image. Any other value is drawn as dashed, and a
    ''' click on it turns it back into "Solid".
    ''' </summary>
    Friend Property OuterProfileLineType As String = "Solid"
    Friend Property InnerProfileLineType As String = "Solid"
    Friend Property BendUpLineType As String = "Solid"
    Friend Property BendDownLineType As String = "Solid"
    ''' <summary>
    ''' Names are copied into the name text boxes at load. They are written back from those boxes on
    ''' Leave, where a length over 10 and blank or rejected text only produce a message.
    ''' </summary>
    Friend Property OuterProfileName As String = "OUTER"
    Friend Property InnerProfileName As String = "INNER"
    Friend Property BendUpName As String = "BENDUP"
    Friend Property BendDownName As String = "BENDDOWN"
    ''' <summary>
    ''' While False, the four TextChanged handlers skip character stripping. This lets the form put
    ''' names into the boxes without running validation.
    ''' </summary>
    Dim Initialized As Boolean
    ''' <summary>
    ''' The tool name passed in is used, with underscores turned into spaces, as the caption of
    ''' every message box this form shows.
    ''' </summary>
    Dim title As String
    ''' <summary>
    ''' The owning export form supplies CheckIfEntryOk, which decides which name characters are
    ''' allowed, and InvalidChars, which the TextChanged handlers call before stripping.
    ''' </summary>
    Private exportcontrolsfrm As ExportControls

    Public Sub New(ByVal toolNameInput As String, exportControlsForm As ExportControls)

        ' The flag is cleared before InitializeComponent, so any TextChanged raised while the
        ' designer builds the controls passes through unchecked.
        Initialized = False
        title = toolNameInput
        exportcontrolsfrm = exportControlsForm

        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    Private Sub LayerSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The flag stays False while SetLayerSettings assigns the names to the text boxes, because
        ' each assignment raises TextChanged. It is set True only after every tooltip has been set
        ' up.
        Initialized = False
        '
        SetLayerSettings()
        '
        ToolTip1.AutoPopDelay = 8000
        ToolTip1.InitialDelay = 1000
        ToolTip1.ReshowDelay = 500
        ToolTip1.ShowAlways = True
        '
        ToolTip1.SetToolTip(LabelOuterProfileOn, "Specify visibility for the layer...")
        ToolTip1.SetToolTip(LabelInnerProfileOn, "Specify visibility for the layer...")
        ToolTip1.SetToolTip(LabelBendUpOn, "Specify visibility for the layer...")
        ToolTip1.SetToolTip(LabelBendDownOn, "Specify visibility for the layer...")
        '
        ToolTip1.SetToolTip(LabelOuterProfileName, "Specify the AutoCAD name for the layer...")
        ToolTip1.SetToolTip(LabelInnerProfileName, "Specify the AutoCAD name for the layer...")
        ToolTip1.SetToolTip(LabelBendUpName, "Specify the AutoCAD name for the layer...")
        ToolTip1.SetToolTip(LabelBendDownName, "Specify the AutoCAD name for the layer...")
        '
        ToolTip1.SetToolTip(LabelOuterProfileColor, "Specify the colour for the layer...")
        ToolTip1.SetToolTip(LabelInnerProfileColor, "Specify the colour for the layer...")
        ToolTip1.SetToolTip(LabelBendUpColor, "Specify the colour for the layer...")
        ToolTip1.SetToolTip(LabelBendDownColor, "Specify the colour for the layer...")
        '
        ToolTip1.SetToolTip(LabelOuterProfileLineType, "Specify the line type for the layer...")
        ToolTip1.SetToolTip(LabelInnerProfileLineType, "Specify the line type for the layer...")
        ToolTip1.SetToolTip(LabelBendUpLineType, "Specify the line type for the layer...")
        ToolTip1.SetToolTip(LabelBendDownLineType, "Specify the line type for the layer...")
        '
        ToolTip1.SetToolTip(ButtonSaveLayerSettings, "Save these layer settings...")
        ToolTip1.SetToolTip(ButtonCancelLayerSettings, "Cancel any changes to layer settings and exit...")
        '
        Initialized = True
    End Sub

    ''' <summary>
    ''' Paints the current property values onto all sixteen controls. Load calls this before any
    ''' handler can change a property, so the controls start in step with the properties.
    ''' </summary>
    Private Sub SetLayerSettings()
        SetLabelOuterProfileVisibility()
        SetLabelInnerProfileVisibility()
        SetLabelBendUpVisibility()
        SetLabelBendDownVisibility()
        SetLabelColor(OuterProfileColor, LabelOuterProfileColor)
        SetLabelColor(InnerProfileColor, LabelInnerProfileColor)
        SetLabelColor(BendUpColor, LabelBendUpColor)
        SetLabelColor(BendDownColor, LabelBendDownColor)
        SetLabelOuterProfileLineType()
        SetLabelInnerProfileLineType()
        SetLabelBendUpLineType()
        SetLabelBendDownLineType()
        ' The name controls are text boxes despite their Label prefix, as the TextBox casts in
        ' their handlers show. Setting Text here raises TextChanged while Initialized is still
        ' False.
        LabelOuterProfileName.Text = OuterProfileName
        LabelInnerProfileName.Text = InnerProfileName
        LabelBendUpName.Text = BendUpName
        LabelBendDownName.Text = BendDownName
    End Sub

    ''' <summary>
    ''' Parses an "R,G,B" string into the label's back colour. For example, "255,128,0" splits into
    ''' three strings that are converted to integers for Color.FromArgb, giving orange. Text with
    ''' fewer than three parts fails on the index, and a part outside 0 to 255 fails in FromArgb.
    ''' </summary>
    Private Sub SetLabelColor(ByVal RGB As String, ByRef Lab As Label)
        Dim RGBbits As String()
        RGBbits = RGB.Split(",")
        Lab.BackColor = Color.FromArgb(RGBbits(0), RGBbits(1), RGBbits(2))
    End Sub

    ''' <summary>
    ''' sender is an Object, so the call resolves at run time to the one-argument SetLabelColor
    ''' overload. The colour it returns is turned back into "R,G,B" text.
    ''' </summary>
    Private Sub LabelOuterProfileColor_Click(sender As Object, e As EventArgs) Handles LabelOuterProfileColor.Click
        OuterProfileColor = GetRGBAsString(SetLabelColor(sender))
    End Sub

    Private Sub LabelInnerProfileColor_Click(sender As Object, e As EventArgs) Handles LabelInnerProfileColor.Click
        InnerProfileColor = GetRGBAsString(SetLabelColor(sender))
    End Sub

    Private Sub LabelBendUpColor_Click(sender As Object, e As EventArgs) Handles LabelBendUpColor.Click
        BendUpColor = GetRGBAsString(SetLabelColor(sender))
    End Sub

    Private Sub LabelBendDownColor_Click(sender As Object, e As EventArgs) Handles LabelBendDownColor.Click
        BendDownColor = GetRGBAsString(SetLabelColor(sender))
    End Sub

    ''' <summary>
    ''' Opens a colour dialog preset to the label's current back colour and recolours the label only
    ''' on OK.
    ''' </summary>
    Public Function SetLabelColor(L As Label) As Color
        Dim S As New System.Windows.Forms.ColorDialog
        S.Color = L.BackColor
        If S.ShowDialog() = DialogResult.OK Then
            L.BackColor = S.Color
        End If
        ' The dialog's Color is returned even when it is cancelled. It then still holds the preset
        ' back colour, so the click handlers store the colour the label already had.
        Return S.Color
    End Function

    ''' <summary>
    ''' Drops the alpha channel. For example, a colour with R=12, G=34, B=56 becomes "12,34,56", the
    ''' form the string overload of SetLabelColor parses.
    ''' </summary>
    Public Function GetRGBAsString(C As Color) As String
        Return C.R & "," & C.G & "," & C.B
    End Function

    ''' <summary>
    ''' Only sets the result before closing, because every edit has already been written into the
    ''' properties by the handlers.
    ''' </summary>
    Private Sub ButtonSaveLayerSettings_Click(sender As Object, e As EventArgs) Handles ButtonSaveLayerSettings.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Flips the flag and swaps the label image between the LightbulbOn and LightbulbOff resources,
    ''' keeping the picture in step with the value. The other three layers' handlers below do the
    ''' same for their own flags.
    ''' </summary>
    Private Sub LabelOuterProfileOn_Click(sender As Object, e As EventArgs) Handles LabelOuterProfileOn.Click
        If OuterProfileVisibility = False Then
            LabelOuterProfileOn.Image = My.Resources.ResourceManager.GetObject("LightbulbOn")
            OuterProfileVisibility = True
        Else
            LabelOuterProfileOn.Image = My.Resources.ResourceManager.GetObject("LightbulbOff")
            OuterProfileVisibility = False
        End If
    End Sub

    ''' <summary>
    ''' Draws the stored flag at load without changing it, unlike the click handler, which toggles.
    ''' </summary>
    Private Sub SetLabelOuterProfileVisibility()
        If OuterProfileVisibility Then LabelOuterProfileOn.Image = My.Resources.ResourceManager.GetObject("LightbulbOn") _
        Else LabelOuterProfileOn.Image = My.Resources.ResourceManager.GetObject("LightbulbOff")
    End Sub

    ''' <summary>
    ''' Same toggle as the outer profile, applied to the inner profile flag and its label.
    ''' </summary>
    Private Sub LabelInnerProfileOn_Click(sender As Object, e As EventArgs) Handles LabelInnerProfileOn.Click
        If InnerProfileVisibility = False Then
            LabelInnerProfileOn.Image = My.Resources.ResourceManager.GetObject("LightbulbOn")
            InnerProfileVisibility = True
        Else
            LabelInnerProfileOn.Image = My.Resources.ResourceManager.GetObject("LightbulbOff")
            InnerProfileVisibility = False
        End If
    End Sub

    Private Sub SetLabelInnerProfileVisibility()
        If InnerProfileVisibility Then LabelInnerProfileOn.Image = My.Resources.ResourceManager.GetObject("LightbulbOn") _
        Else LabelInnerProfileOn.Image = My.Resources.ResourceManager.GetObject("LightbulbOff")
    End Sub

    ''' <summary>
    ''' Same toggle for the bend-up flag.
    ''' </summary>
    Private Sub LabelBendUpOn_Click(sender As Object, e As EventArgs) Handles LabelBendUpOn.Click
        If BendUpVisibility = False Then
            LabelBendUpOn.Image = My.Resources.ResourceManager.GetObject("LightbulbOn")
            BendUpVisibility = True
        Else
            LabelBendUpOn.Image = My.Resources.ResourceManager.GetObject("LightbulbOff")
            BendUpVisibility = False
        End If
    End Sub

    Private Sub SetLabelBendUpVisibility()
        If BendUpVisibility Then LabelBendUpOn.Image = My.Resources.ResourceManager.GetObject("LightbulbOn") _
        Else LabelBendUpOn.Image = My.Resources.ResourceManager.GetObject("LightbulbOff")
    End Sub

    ''' <summary>
    ''' Same toggle for the bend-down flag.
    ''' </summary>
    Private Sub LabelBendDownOn_Click(sender As Object, e As EventArgs) Handles LabelBendDownOn.Click
        If BendDownVisibility = False Then
            LabelBendDownOn.Image = My.Resources.ResourceManager.GetObject("LightbulbOn")
            BendDownVisibility = True
        Else
            LabelBendDownOn.Image = My.Resources.ResourceManager.GetObject("LightbulbOff")
            BendDownVisibility = False
        End If
    End Sub

    Private Sub SetLabelBendDownVisibility()
        If BendDownVisibility Then LabelBendDownOn.Image = My.Resources.ResourceManager.GetObject("LightbulbOn") _
        Else LabelBendDownOn.Image = My.Resources.ResourceManager.GetObject("LightbulbOff")
    End Sub

    ''' <summary>
    ''' Switches between exactly two values. "Solid" becomes "Dashed", and anything else becomes
    ''' "Solid", with the image resource of the same name shown.
    ''' </summary>
    Private Sub LabelOuterProfileLineType_Click(sender As Object, e As EventArgs) Handles LabelOuterProfileLineType.Click
        If OuterProfileLineType = "Solid" Then
            LabelOuterProfileLineType.Image = My.Resources.ResourceManager.GetObject("Dashed")
            OuterProfileLineType = "Dashed"
        Else
            LabelOuterProfileLineType.Image = My.Resources.ResourceManager.GetObject("Solid")
            OuterProfileLineType = "Solid"
        End If
    End Sub

    ''' <summary>
    ''' Draws the stored line type at load. Only "Solid" gets the solid image, and every other value
    ''' shows the dashed one.
    ''' </summary>
    Private Sub SetLabelOuterProfileLineType()
        If OuterProfileLineType = "Solid" Then LabelOuterProfileLineType.Image = My.Resources.ResourceManager.GetObject("Solid") _
        Else LabelOuterProfileLineType.Image = My.Resources.ResourceManager.GetObject("Dashed")
    End Sub

    ''' <summary>
    ''' Same two-way switch for the inner profile line type.
    ''' </summary>
    Private Sub LabelInnerProfileLineType_Click(sender As Object, e As EventArgs) Handles LabelInnerProfileLineType.Click
        If InnerProfileLineType = "Solid" Then
            LabelInnerProfileLineType.Image = My.Resources.ResourceManager.GetObject("Dashed")
            InnerProfileLineType = "Dashed"
        Else
            LabelInnerProfileLineType.Image = My.Resources.ResourceManager.GetObject("Solid")
            InnerProfileLineType = "Solid"
        End If
    End Sub

    Private Sub SetLabelInnerProfileLineType()
        If InnerProfileLineType = "Solid" Then LabelInnerProfileLineType.Image = My.Resources.ResourceManager.GetObject("Solid") _
        Else LabelInnerProfileLineType.Image = My.Resources.ResourceManager.GetObject("Dashed")
    End Sub

    ''' <summary>
    ''' Same two-way switch for the bend-up line type.
    ''' </summary>
    Private Sub LabelBendUpLineType_Click(sender As Object, e As EventArgs) Handles LabelBendUpLineType.Click
        If BendUpLineType = "Solid" Then
            LabelBendUpLineType.Image = My.Resources.ResourceManager.GetObject("Dashed")
            BendUpLineType = "Dashed"
        Else
            LabelBendUpLineType.Image = My.Resources.ResourceManager.GetObject("Solid")
            BendUpLineType = "Solid"
        End If
    End Sub

    Private Sub SetLabelBendUpLineType()
        If BendUpLineType = "Solid" Then LabelBendUpLineType.Image = My.Resources.ResourceManager.GetObject("Solid") _
        Else LabelBendUpLineType.Image = My.Resources.ResourceManager.GetObject("Dashed")
    End Sub

    ''' <summary>
    ''' Same two-way switch for the bend-down line type.
    ''' </summary>
    Private Sub LabelBendDownLineType_Click(sender As Object, e As EventArgs) Handles LabelBendDownLineType.Click
        If BendDownLineType = "Solid" Then
            LabelBendDownLineType.Image = My.Resources.ResourceManager.GetObject("Dashed")
            BendDownLineType = "Dashed"
        Else
            LabelBendDownLineType.Image = My.Resources.ResourceManager.GetObject("Solid")
            BendDownLineType = "Solid"
        End If
    End Sub

    Private Sub SetLabelBendDownLineType()
        If BendDownLineType = "Solid" Then LabelBendDownLineType.Image = My.Resources.ResourceManager.GetObject("Solid") _
        Else LabelBendDownLineType.Image = My.Resources.ResourceManager.GetObject("Dashed")
    End Sub

    ''' <summary>
    ''' Leaves DialogResult unset and disposes the form. Properties already changed by clicks keep
    ''' their new values on this instance.
    ''' </summary>
    Private Sub ButtonCancelLayerSettings_Click(sender As Object, e As EventArgs) Handles ButtonCancelLayerSettings.Click
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Runs three independent checks on focus loss: characters rejected by the export form, blank
    ''' text, and length over 10. Each failing check shows its own message, so one name can raise
    ''' several messages. The other three Leave handlers follow the same pattern.
    ''' </summary>
    Private Sub LabelOuterProfileName_Leave(sender As Object, e As EventArgs) Handles LabelOuterProfileName.Leave
        If Not exportcontrolsfrm.CheckIfEntryOk(sender.Text) Then MsgBox("Layer name is not valid - character(s) not permitted......", MsgBoxStyle.Information, title.Replace("_", " "))
        If String.IsNullOrWhiteSpace(sender.Text) Then MsgBox("Please enter a name for this layer!", MsgBoxStyle.Information, title.Replace("_", " "))
        ' Only the length check re-selects the text. For example, "BENDUPLAYER" has 11 characters,
        ' so the message appears and the whole name is highlighted for retyping.
        If Len(sender.Text) > 10 Then
            MsgBox("Layer name is too long - 10 characters permitted...", MsgBoxStyle.Information, title.Replace("_", " "))
            HighlightText1(CType(sender, TextBox))
        End If
        ' The text is stored whatever the checks above found, so a blank or over-long name still
        ' reaches the property.
        OuterProfileName = LabelOuterProfileName.Text
    End Sub

    ''' <summary>
    ''' Same checks and unconditional store for the inner profile name.
    ''' </summary>
    Private Sub LabelInnerProfileName_Leave(sender As Object, e As EventArgs) Handles LabelInnerProfileName.Leave
        If Not exportcontrolsfrm.CheckIfEntryOk(sender.Text) Then MsgBox("Layer name is not valid - character(s) not permitted......", MsgBoxStyle.Information, title.Replace("_", " "))
        If String.IsNullOrWhiteSpace(sender.Text) Then MsgBox("Please enter a name for this layer!", MsgBoxStyle.Information, title.Replace("_", " "))
        If Len(sender.Text) > 10 Then
            MsgBox("Layer name is too long - 10 characters permitted...", MsgBoxStyle.Information, title.Replace("_", " "))
            HighlightText1(CType(sender, TextBox))
        End If
        InnerProfileName = LabelInnerProfileName.Text
    End Sub

    ''' <summary>
    ''' Same checks and unconditional store for the bend-up name.
    ''' </summary>
    Private Sub LabelBendUpName_Leave(sender As Object, e As EventArgs) Handles LabelBendUpName.Leave
        If Not exportcontrolsfrm.CheckIfEntryOk(sender.Text) Then MsgBox("Layer name is not valid - character(s) not permitted......", MsgBoxStyle.Information, title.Replace("_", " "))
        If String.IsNullOrWhiteSpace(sender.Text) Then MsgBox("Please enter a name for this layer!", MsgBoxStyle.Information, title.Replace("_", " "))
        If Len(sender.Text) > 10 Then
            MsgBox("Layer name is too long - 10 characters permitted...", MsgBoxStyle.Information, title.Replace("_", " "))
            HighlightText1(CType(sender, TextBox))
        End If
        BendUpName = LabelBendUpName.Text
    End Sub

    ''' <summary>
    ''' Same checks and unconditional store for the bend-down name.
    ''' </summary>
    Private Sub LabelBendDownName_Leave(sender As Object, e As EventArgs) Handles LabelBendDownName.Leave
        If Not exportcontrolsfrm.CheckIfEntryOk(sender.Text) Then MsgBox("Layer name is not valid - character(s) not permitted......", MsgBoxStyle.Information, title.Replace("_", " "))
        If String.IsNullOrWhiteSpace(sender.Text) Then MsgBox("Please enter a name for this layer!", MsgBoxStyle.Information, title.Replace("_", " "))
        If Len(sender.Text) > 10 Then
            MsgBox("Layer name is too long - 10 characters permitted...", MsgBoxStyle.Information, title.Replace("_", " "))
            HighlightText1(CType(sender, TextBox))
        End If
        BendDownName = LabelBendDownName.Text
    End Sub

    ''' <summary>
    ''' Clicking a name box selects its whole text. The other three Click handlers below do the same
    ''' for their boxes.
    ''' </summary>
    Private Sub LabelOuterProfileName_Click(sender As Object, e As EventArgs) Handles LabelOuterProfileName.Click
        HighlightText1(CType(sender, TextBox))
    End Sub

    ''' <summary>
    ''' Focuses the box and selects all of its text, so typing replaces the whole name.
    ''' </summary>
    Private Sub HighlightText1(ByRef Sender As TextBox)
        Sender.Select()
        Sender.SelectionStart = 0
        Sender.SelectionLength = Sender.Text.Length
        ' Resets the box to the normal window background.
        Sender.BackColor = SystemColors.Window
    End Sub

    Private Sub LabelInnerProfileName_Click(sender As Object, e As EventArgs) Handles LabelInnerProfileName.Click
        HighlightText1(CType(sender, TextBox))
    End Sub

    Private Sub LabelBendUpName_Click(sender As Object, e As EventArgs) Handles LabelBendUpName.Click
        HighlightText1(CType(sender, TextBox))
    End Sub

    Private Sub LabelBendDownName_Click(sender As Object, e As EventArgs) Handles LabelBendDownName.Click
        HighlightText1(CType(sender, TextBox))
    End Sub

    ''' <summary>
    ''' Does nothing until Load has finished. After that, any text rejected by the export form is
    ''' passed to RemoveInvalidChars.
    ''' </summary>
    Private Sub LabelOuterProfileName_TextChanged(sender As Object, e As EventArgs) Handles LabelOuterProfileName.TextChanged
        If Initialized Then
            If Not exportcontrolsfrm.CheckIfEntryOk(sender.Text) Then
                ' Only the characters CheckIfEntryOk rejects are dropped, wherever they are; the
                ' rerun of this check on the new text then passes.
                exportcontrolsfrm.InvalidChars()
                RemoveInvalidChars(CType(sender, TextBox))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same guarded stripping for the inner profile name box.
    ''' </summary>
    Private Sub LabelInnerProfileName_TextChanged(sender As Object, e As EventArgs) Handles LabelInnerProfileName.TextChanged
        If Initialized Then
            If Not exportcontrolsfrm.CheckIfEntryOk(sender.Text) Then
                exportcontrolsfrm.InvalidChars()
                RemoveInvalidChars(CType(sender, TextBox))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same guarded stripping for the bend-up name box.
    ''' </summary>
    Private Sub LabelBendUpName_TextChanged(sender As Object, e As EventArgs) Handles LabelBendUpName.TextChanged
        If Initialized Then
            If Not exportcontrolsfrm.CheckIfEntryOk(sender.Text) Then
                exportcontrolsfrm.InvalidChars()
                RemoveInvalidChars(CType(sender, TextBox))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same guarded stripping for the bend-down name box.
    ''' </summary>
    Private Sub LabelBendDownName_TextChanged(sender As Object, e As EventArgs) Handles LabelBendDownName.TextChanged
        If Initialized Then
            If Not exportcontrolsfrm.CheckIfEntryOk(sender.Text) Then
                exportcontrolsfrm.InvalidChars()
                RemoveInvalidChars(CType(sender, TextBox))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the text one character at a time, testing each character on its own with
    ''' CheckIfEntryOk, and keeps the caret at the same logical place.
    ''' </summary>
    Private Sub RemoveInvalidChars(ByVal Box As TextBox)
        Dim original As String = Box.Text
        ' The caret moves left once for each character removed in front of it. For example, "AB#C"
        ' with the caret at 3 drops "#" at index 2, giving "ABC" with the caret at 2, between B
        ' and C.
        Dim caret As Integer = Box.SelectionStart
        Dim kept As String = ""
        For i As Integer = 0 To original.Length - 1
            If exportcontrolsfrm.CheckIfEntryOk(original(i)) Then
                kept &= original(i)
            ElseIf i < Box.SelectionStart Then
                caret -= 1
            End If
        Next
        ' Assigning Text raises TextChanged again, so the check runs once more on the stripped
        ' text.
        Box.Text = kept
        ' Clamps the caret to the range 0 to the new length before placing it.
        Box.SelectionStart = Math.Min(Math.Max(caret, 0), kept.Length)
    End Sub

End Class
