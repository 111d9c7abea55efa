Imports Inventor

' ExportControls' text helpers, its check for forbidden characters, and the handlers of its option controls.
Partial Public Class ExportControls
    Inherits System.Windows.Forms.Form

#Region "Text Helpers"
    ''' <summary>
    ''' Shortens text longer than MaxLength by cutting out its middle, so both ends stay readable:
    ''' "C:\a\very\long\folder\part.ipt" with 20 gives "C:\a\ver...\part.ipt".
    ''' </summary>
    Public Function TrimInteriorOfString(ByVal Text As String, ByVal MaxLength As Integer) As String
        If Text Is Nothing OrElse Text.Length <= MaxLength Then Return Text
        Dim Keep As Integer = MaxLength - 3
        Return Text.Substring(0, Keep - Keep \ 2) & "..." & Text.Substring(Text.Length - Keep \ 2)
    End Function

    ''' <summary>True when the entry holds none of the ForbiddenChars.</summary>
    Public Function CheckIfEntryOk(ByVal Entry As String) As Boolean
        Return Entry.IndexOfAny(ForbiddenChars.ToCharArray) < 0
    End Function

    ''' <summary>Tells the user which characters a name may not hold.</summary>
    Public Sub InvalidChars()
        MsgBox("The following characters are not permitted: " & String.Join(" ", ForbiddenChars.ToCharArray), MsgBoxStyle.Information, Title.Replace("_", " "))
    End Sub
#End Region

#Region "Option Controls"
    ' While the form loads, the controls are set from the stored options; the handlers act only
    ' once Initialized is True, so loading changes no setting.

    Private Sub CheckBoxFilterOutComps_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxFilterOutInvisibleComps.CheckedChanged, CheckBoxFilterOutReferenceComps.CheckedChanged
        If Initialized Then
            FilterOutInvisibleComps = CheckBoxFilterOutInvisibleComps.Checked
            FilterOutReferenceComps = CheckBoxFilterOutReferenceComps.Checked
            ReMergeRows()
        End If
    End Sub

    Private Sub RadioButtonRowMergeByFileName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonRowMergeByFileName.Click
        If Initialized Then
            RowMerging = "FileName"
            ReMergeRows()
        End If
    End Sub

    Private Sub RadioButtonRowMergeByPartNumber_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonRowMergeByPartNumber.Click
        If Initialized Then
            RowMerging = "PartNumber"
            ReMergeRows()
        End If
    End Sub

    Private Sub Thickness_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxIncludeThicknessUnits.CheckedChanged, NumericUpDownThicknessDP.ValueChanged
        If Initialized Then
            IncludeThicknessUnits = CheckBoxIncludeThicknessUnits.Checked
            DecimalPlaces = NumericUpDownThicknessDP.Value
            ReMergeRows()
        End If
    End Sub

    ''' <summary>Collects the rows again from the assembly with the current merging and filters.</summary>
    Private Sub ReMergeRows()
        LabelUpdating.Visible = True
        LabelUpdating.Refresh()
        Dim oAssDoc As AssemblyDocument = m_application.ActiveEditDocument
        oDictDefs.Clear()
        oDictFoundPNs.Clear()
        oDictFoundFullFNs.Clear()
        PopulateDictDefs(oAssDoc, oAssDoc.ComponentDefinition, Nothing, False)
        PopulateDGV()
        DGV.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        LabelUpdating.Visible = False
    End Sub

    Private Sub Geometry_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxMergePolyLines.CheckedChanged, CheckBoxRebaseToFirstQuadrant.CheckedChanged, CheckBoxSimplifySplines.CheckedChanged
        If Initialized Then
            MergePolylines = CheckBoxMergePolyLines.Checked
            RebaseGeometry = CheckBoxRebaseToFirstQuadrant.Checked
            SimplifySplines = CheckBoxSimplifySplines.Checked
        End If
    End Sub

    Private Sub ComboBoxDXFVersion_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxDXFVersion.SelectedIndexChanged
        If Initialized Then DXFVersion = ComboBoxDXFVersion.Text
    End Sub

    Private Sub DXFTextSize_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonDXFTextSizeFixed.CheckedChanged, RadioButtonDXFTextSizeScaled.CheckedChanged, NumericUpDownDXFFixedTextSize.ValueChanged, ComboBoxDXFTextScale.SelectedIndexChanged
        If Initialized Then
            DXFTextSizeIsFixed = RadioButtonDXFTextSizeFixed.Checked
            DXFTextSizeFixed = CStr(NumericUpDownDXFFixedTextSize.Value)
            DXFTextSizeScaled = ComboBoxDXFTextScale.Text
        End If
    End Sub

    Private Sub ComboBoxDXFTextLocation_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxDXFTextLocation.SelectedIndexChanged
        If Initialized Then DXFTextLocation = ComboBoxDXFTextLocation.Text
    End Sub

    Private Sub HelpInfoButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpInfoButton.Click
        Try
            sendercommand.Showhelp()
        Catch
            MsgBox("Failed to locate the PDF help file." & vbLf, MsgBoxStyle.OkOnly, Title.Replace("_", " "))
        End Try
    End Sub
#End Region

#Region "Text Inside DXF Builder"
    Private Sub ButtonAddFreeTextDXFText_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAddFreeTextDXFText.Click
        If CheckEntryFreeText(TextBoxFreeTextDXFText) = True Then
            PropStringBuilder.Append("[" & TextBoxFreeTextDXFText.Text & "[")
            ShowDXFTextPreview()
        End If
    End Sub

    ''' <summary>The new line is a segment of its own, which the export counts and breaks the text on.</summary>
    Private Sub ButtonAddDXFNewLine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAddDXFNewLine.Click
        PropStringBuilder.Append("[" & DXFNewLineEntry & "[")
        ShowDXFTextPreview()
    End Sub

    Private Sub ShowDXFTextPreview()
        Dim strFNPreview As String = RemovePROPFromFilename(PropStringBuilder.ToString).Replace(DXFNewLineEntry, vbCrLf)
        TextBoxTextBuilder.Text = vbCrLf & vbCrLf & "Text to Add Inside DXF: " & vbCrLf & vbCrLf & Replace(strFNPreview, "[", "")
        ButtonSaveDXFTextFormat.Enabled = True
    End Sub

    ''' <summary>Typing over the "Please Enter!" warning gives the box its normal colour back.</summary>
    Private Sub FreeText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxFreeText.TextChanged, TextBoxFreeTextDXFText.TextChanged
        If sender.Text <> "Please Enter!" Then sender.BackColor = System.Drawing.SystemColors.Window
    End Sub
#End Region

End Class
