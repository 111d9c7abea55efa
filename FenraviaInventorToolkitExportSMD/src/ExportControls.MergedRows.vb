Imports Inventor
Partial Public Class ExportControls
    Inherits System.Windows.Forms.Form

    Public Sub AddToMergedRow(ByVal OrigCompDef As SheetMetalComponentDefinition, ByVal ThisCompDef As SheetMetalComponentDefinition, oOccs As ComponentOccurrences, oRefDoc As PartDocument)

        Dim TempFullFileName As String
        TempFullFileName = CType(OrigCompDef.Document, PartDocument).FullFileName

        'Special handling for Filename.  We need to figure out if the file of the ref comp  and the  orig comp are the same otherwise,
        'mark the filename as "Varies"
        Dim CompareString As String
        CompareString = System.IO.Path.GetFileName(oRefDoc.FullFileName)
        ' Only the file name is compared, not the folder, so same-named files in different folders
        ' are not marked "Varies". Once a value is "Varies", later merges leave it "Varies" unless
        ' a compared value is itself the text "Varies".
        If Not oDictDefs.Item(OrigCompDef).Item("FilenamePROP") = CompareString Then
            oDictDefs.Item(OrigCompDef).Item("FilenamePROP") = "Varies"
        End If

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Try to add all other properties

        'Stock Number
        CompareString = CType(oRefDoc.PropertySets.Item(oDictProps.Item("Stock Number"))("Stock Number"), Inventor.Property).Value
        ' Unlike GetPropDGV, this read has no Try, so a missing property set or property throws
        ' here instead of giving "DOES NOT EXIST". oDictProps must contain this key.
        If Not oDictDefs.Item(OrigCompDef).Item("Stock NumberPROP") = CompareString Then
            oDictDefs.Item(OrigCompDef).Item("Stock NumberPROP") = "Varies"
        End If

        'Description
        CompareString = CType(oRefDoc.PropertySets.Item(oDictProps.Item("Description"))("Description"), Inventor.Property).Value
        If Not oDictDefs.Item(OrigCompDef).Item("DescriptionPROP") = CompareString Then
            oDictDefs.Item(OrigCompDef).Item("DescriptionPROP") = "Varies"
        End If

        'Revision Number
        CompareString = CType(oRefDoc.PropertySets.Item(oDictProps.Item("Revision Number"))("Revision Number"), Inventor.Property).Value
        If Not oDictDefs.Item(OrigCompDef).Item("Revision NumberPROP") = CompareString Then
            oDictDefs.Item(OrigCompDef).Item("Revision NumberPROP") = "Varies"
        End If

        'Material
        CompareString = CType(oRefDoc.PropertySets.Item(oDictProps.Item("Material"))("Material"), Inventor.Property).Value
        If Not oDictDefs.Item(OrigCompDef).Item("MaterialPROP") = CompareString Then
            oDictDefs.Item(OrigCompDef).Item("MaterialPROP") = "Varies"
        End If

        'Thickness
        CompareString = GetFormattedThickness(ThisCompDef)
        ' Thickness is compared as formatted text, so values that format the same count as equal.
        If Not oDictDefs.Item(OrigCompDef).Item("ThicknessPROP") = CompareString Then
            oDictDefs.Item(OrigCompDef).Item("ThicknessPROP") = "Varies"
        End If

        ' Occurrences are added only when ThisCompDef is a different definition, so the original's
        ' own occurrences are never added here. Example: merging a definition with 2 counted
        ' occurrences into a row holding 3 gives QTYPROP 5.
        If Not ThisCompDef Is OrigCompDef Then
            Dim ThisOccCount As Integer
            ThisOccCount = GetOccsFromCompDef(ThisCompDef, oOccs)

            With oDictDefs.Item(OrigCompDef)
                ' QTYPROP is stored as Object, so this addition is late-bound and depends on the
                ' stored value being numeric.
                .Item("QTYPROP") += ThisOccCount
            End With

        End If

        'End of special handling
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    End Sub


    'Enables the various controls given an input T/F Enabled
    'This will disable all other controls if Enabled=True other than the ones written here for the filename (so you can't create many
    'at a time
    Private Sub EnableFileNameControls(ByVal Enabled As Boolean, ByVal CurrentTabPageIndex As Integer)
        ButtonAddFreeText.Enabled = Enabled
        ButtonAddProp.Enabled = Enabled
        FileNameLab1.Enabled = Enabled
        FileNameLab3.Enabled = Enabled
        ComboBoxFilenameProps.Enabled = Enabled
        TextBoxFreeText.Enabled = Enabled
        ButtonCancelFileName.Enabled = Enabled

        'Disable all non-textbuilder controls if this option is true and enable them if it is false
        EnableNonTextBuilderControls(Not (Enabled), CurrentTabPageIndex)
    End Sub

    Private Sub EnableDXFTextControls(Enabled As Boolean, CurrentTabPageIndex As Integer)
        ButtonAddPropDXFText.Enabled = Enabled
        DXFTextLab1.Enabled = Enabled
        DXFTextLab2.Enabled = Enabled
        DXFTextLab1.Enabled = Enabled
        TextBoxFreeTextDXFText.Enabled = Enabled
        ComboBoxDXFTextProps.Enabled = Enabled
        ButtonCancelDXFText.Enabled = Enabled
        ButtonSaveDXFTextFormat.Enabled = Enabled
        ButtonAddFreeTextDXFText.Enabled = Enabled
        ButtonAddDXFNewLine.Enabled = Enabled
        ButtonBuildDXFText.Enabled = Enabled
        ButtonViewDXFText.Enabled = Enabled
        ComboBoxDXFTextLocation.Enabled = Enabled
        GroupBoxDXFTextSize.Enabled = Enabled
        EnableNonTextBuilderControls(Not (Enabled), CurrentTabPageIndex)

    End Sub

    'Enables the all non-text builder controls given an input T/F Enabled
    'This will disable all other controls if Enabled=True selectively ignoring the ones reserved only for text builder
    Private Sub EnableNonTextBuilderControls(ByVal Enabled As Boolean, ByVal CurrentTabPageIndex As Integer)
        GroupBoxExportLocation.Enabled = Enabled
        ButtonExport.Enabled = Enabled
        ComboBoxDXFTextLocation.Enabled = Enabled
        GroupBoxDXFTextSize.Enabled = Enabled
        LabelDXFTextLocation.Enabled = Enabled
        ' TabControl1 must have at least three tab pages, or this loop throws; pages past index 2
        ' are not changed.
        For i = 0 To 2
            ' The active tab is skipped so the text being built stays editable while the other
            ' tabs are locked.
            If Not i = CurrentTabPageIndex Then
                TabControl1.TabPages(i).Enabled = Enabled
            End If
        Next
    End Sub

    'Resets the export location text.  Should be called after implementing any changed to what we want the export location label to say
    Private Sub SetExportLocationLabel()
        LabelMainInfo.Text = "Current Export Folder: " & TrimInteriorOfString(ExportLocation, 100) & "\"
        LabelMainInfo.ForeColor = System.Drawing.Color.DarkSlateGray
    End Sub

    Public Function GetOccsFromCompDef(ByVal oCompDef As ComponentDefinition, ByVal oOccs As ComponentOccurrences) As Integer
        Dim AllRefOccs As Inventor.ComponentOccurrencesEnumerator = oOccs.AllReferencedOccurrences(oCompDef)
        Dim oRefOcc As ComponentOccurrence = Nothing
        Dim i As Integer = 0

        'If neither setting applies then only the traditional count is applied.  Otherwise, use the slower, more informative count
        If FilterOutInvisibleComps = False AndAlso FilterOutReferenceComps = False Then
            GetOccsFromCompDef = AllRefOccs.Count
        Else

            For Each oRefOcc In AllRefOccs
                ' OrElse short-circuits, so BOMStructure and Visible are read only when their
                ' filter is on.
                If FilterOutReferenceComps = False OrElse oRefOcc.BOMStructure <> BOMStructureEnum.kReferenceBOMStructure Then
                    If FilterOutInvisibleComps = False OrElse oRefOcc.Visible = True Then
                        i = i + 1
                    End If
                End If
            Next

            GetOccsFromCompDef = i
        End If
    End Function


    Sub GetProps(ByVal oDoc As PartDocument, ByVal oCompDef As SheetMetalComponentDefinition, ByRef oDictDefs As Dictionary(Of SheetMetalComponentDefinition, Dictionary(Of String, Object)), ByVal oDictProps As Dictionary(Of String, String))
        Dim PropValue As String
        For Each Prop As KeyValuePair(Of String, String) In oDictProps
            PropValue = GetPropDGV(Prop.Value, Prop.Key, oDoc)
            ' oDictDefs must already hold an entry for oCompDef, and Add throws on a duplicate
            ' key, so calling this twice for the same definition fails.
            oDictDefs(oCompDef).Add(Prop.Key & "PROP", PropValue)
        Next
    End Sub

    Function GetPropDGV(ByVal PropSet As String, ByVal PropName As String, ByVal oDoc As PartDocument) As String
        Dim oPropSet As PropertySet
        ' This lookup is outside the Try, so a missing property set reaches the caller; only a
        ' missing property inside the set is caught.
        oPropSet = oDoc.PropertySets.Item(PropSet)
        Try
            GetPropDGV = oPropSet.Item(PropName).Value
        Catch
            ' This text is stored like a real value, so merged rows compare it like any other
            ' value.
            GetPropDGV = "DOES NOT EXIST"
        End Try
    End Function
End Class
