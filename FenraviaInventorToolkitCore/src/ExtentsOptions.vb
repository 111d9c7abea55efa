''' <summary>
''' A settings panel that mirrors an ExtentsCommand's option properties: name text boxes for three
''' lengths and for sheet-metal length, width and thickness, check boxes for run-on-save and for
''' which extents to write, and a decimal-places spinner. Loading happens on the ControlAdded event,
''' and ExtentsOptions_Set copies the edited values back, so the caller must invoke it to keep
''' changes.
''' </summary>
Public Class ExtentsOptions

    Private extentsClass As ExtentsCommand

    Sub New(ByVal extents As ExtentsCommand)
        ' Stored before InitializeComponent because adding child controls there can raise
        ' ControlAdded, whose handler reads this field.
        extentsClass = extents
        Me.InitializeComponent()
    End Sub

    ''' <summary>
    ''' Any exception stops filling the remaining controls, which keep their designer values.
    ''' </summary>
    Private Sub ExtentsOptions_Added(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ControlAdded
        Try
            TextBoxLength1.Text = extentsClass.Length1NameOption
            TextBoxLength2.Text = extentsClass.Length2NameOption
            TextBoxLength3.Text = extentsClass.Length3NameOption

            TextBoxSheetLength.Text = extentsClass.SheetMetalLengthNameOption
            TextBoxSheetWidth.Text = extentsClass.SheetMetalWidthNameOption
            TextBoxSheetThickness.Text = extentsClass.SheetMetalThicknessNameOption

            CheckBoxExtentsAutoRun.Checked = extentsClass.RunOnSaveOption

            CheckBoxExtentsforNormal.Checked = extentsClass.WriteNormalOption
            CheckBoxExtentsforSheetMetal.Checked = extentsClass.WriteSheetMetalFoldedOption
            CheckBoxFlatPatternExtents.Checked = extentsClass.WriteSheetMetalFlatOption

            ' A value outside the spinner's Minimum and Maximum throws and lands in the empty
            ' Catch.
            NumericUpDownExtentsDecimalPlaces.Value = extentsClass.ExtentsDecimalPlacesOption
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Writes every control value back with no validation.
    ''' </summary>
    Public Sub ExtentsOptions_Set()

        extentsClass.Length1NameOption = TextBoxLength1.Text
        extentsClass.Length2NameOption = TextBoxLength2.Text
        extentsClass.Length3NameOption = TextBoxLength3.Text

        extentsClass.SheetMetalLengthNameOption = TextBoxSheetLength.Text
        extentsClass.SheetMetalWidthNameOption = TextBoxSheetWidth.Text
        extentsClass.SheetMetalThicknessNameOption = TextBoxSheetThickness.Text

        extentsClass.RunOnSaveOption = CheckBoxExtentsAutoRun.Checked

        extentsClass.WriteNormalOption = CheckBoxExtentsforNormal.Checked
        extentsClass.WriteSheetMetalFoldedOption = CheckBoxExtentsforSheetMetal.Checked
        extentsClass.WriteSheetMetalFlatOption = CheckBoxFlatPatternExtents.Checked

        extentsClass.ExtentsDecimalPlacesOption = NumericUpDownExtentsDecimalPlaces.Value

    End Sub

End Class
