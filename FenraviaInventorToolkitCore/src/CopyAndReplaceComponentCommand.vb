' Lets the user copy the file behind one component of the open assembly under a new name and swap
' the component over to that copy. ExecuteCommand checks that an assembly is active, takes a
' preselected occurrence or asks for one, and hands it to ImplementCommand. ImplementCommand asks
' for the target path and writes the copy. It can also copy a drawing with the same name and
' repoint it at the new model, then replaces one or every matching top-level occurrence.
' CanAddtoContext reports whether the current selection is a single occurrence the command could
' act on.
Imports System.IO
Imports Inventor
Imports Fenravia.InventorToolkit.Base
Imports Fenravia.Common.InventorUtils.MCFileFunctions

Public Class CopyAndReplaceComponentCommand
    Inherits ComponentSelectionCommand

    Public Sub New(ByVal cmdClientID As String,
                   ByVal appLevel As Integer,
                   ByVal inventorApp As Inventor.Application)

        ' Icons are assigned before CreateButton because it receives them as arguments.
        Me.cmdStdIcon = My.Resources.copyandreplacesmall
        Me.cmdLargeIcon = My.Resources.copyandreplacelarge
        CreateButton(1, appLevel, inventorApp, cmdDisplayName, cmdInternalName, CommandTypesEnum.kFileOperationsCmdType, cmdClientID, cmdDescription, cmdTooltip, cmdStdIcon, cmdLargeIcon, ButtonDisplayEnum.kAlwaysDisplayText, False)

    End Sub

    ' This method is used to define the behaviour the command button will exhibit when invoked.
    Protected Overrides Sub ButtonDefinition_OnExecute(Context As NameValueMap)
        If Level() = False Then
            Exit Sub
        End If

        If m_commandIsRunning Then
            StopCommand()
        End If

        ExecuteCommand()
    End Sub

    ''' <summary>
    ''' Command Functionality Code
    ''' </summary>
    ''' <remarks>Add any additional handlers as required.</remarks>
    Public Overrides Sub ExecuteCommand()
        Try

            If Not (m_application.ActiveDocument Is Nothing) AndAlso m_application.ActiveDocument.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then

                Me.ButtonDefinition.Pressed = True

                ' A preselected occurrence is used first. The user is asked to pick one only when
                ' there is none, and a Nothing result from either ends the run without changes.
                Dim oCompOcc As ComponentOccurrence = GetPreSelectedComponentOccurrence()

                If oCompOcc Is Nothing Then
                    oCompOcc = SelectComponentOccurrence()
                End If
                If Not oCompOcc Is Nothing Then
                    ImplementCommand(oCompOcc)
                End If

            Else : MessageBox.Show("Please open an assembly document to run this command", "Assembly Tools",
                                     MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
        End Try

        ' Reached even after an error, because the Catch above discards exceptions, so the button
        ' does not stay shown as pressed.
        Me.ButtonDefinition.Pressed = False
    End Sub

#Region "Command - related methods"
    ''' <summary>
    ''' workflow to save file as and replace component
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub ImplementCommand(ByVal ComponentOccurrence As ComponentOccurrence)

        Dim saveDialog As Inventor.FileDialog = Nothing

        m_application.CreateFileDialog(saveDialog)
        ' With CancelError set, ShowSave raises an exception when the dialog is cancelled, and the
        ' Try around it turns that into userCanceled.
        saveDialog.CancelError = True

        Dim fileExt As String = System.IO.Path.GetExtension(ComponentOccurrence.Definition.Document.FullFileName)

        Try

            Dim fileName As String = System.IO.Path.GetFileName(ComponentOccurrence.Definition.Document.FullFileName)
            ' Proposes a name beside the original, so Bracket.ipt gives Bracket - Copy in the same
            ' folder.
            fileName = System.IO.Path.GetFileNameWithoutExtension(fileName) & " - Copy"

            saveDialog.FileName = System.IO.Path.GetDirectoryName(ComponentOccurrence.Definition.Document.FullFileName) & "\" & fileName
            saveDialog.InitialDirectory = System.IO.Path.GetDirectoryName(ComponentOccurrence.Definition.Document.FullFileName)
            ' The filter only offers the source's own extension, so a part copy stays a part and
            ' an assembly copy stays an assembly.
            saveDialog.Filter = "Inventor File (" & fileExt & ")|*" & fileExt
            saveDialog.DialogTitle = "Save Copy As"
            saveDialog.OptionsEnabled = False
            saveDialog.SuppressResolutionWarnings = True

            Dim userCanceled As Boolean = False

            Try

                saveDialog.ShowSave()

            Catch
                ' Any exception from ShowSave counts as a cancel here, not only the one raised
                ' through CancelError.
                userCanceled = True
            End Try

            If userCanceled = False Then
                Dim fullFilePath As String
                ' Adds the source extension when the typed name lacks it: with ".ipt", "Bracket -
                ' Copy" becomes "Bracket - Copy.ipt", while "Bracket - Copy.IPT" is kept as typed
                ' because case is ignored.
                If Not String.Equals(System.IO.Path.GetExtension(saveDialog.FileName), fileExt, StringComparison.OrdinalIgnoreCase) Then
                    fullFilePath = saveDialog.FileName & fileExt
                Else : fullFilePath = saveDialog.FileName
                End If

                saveDialog = Nothing
                If Not (m_application.ActiveDocument.FullFileName = fullFilePath) Then

                    ' A non-zero FindWhereUsed count means the active assembly already references
                    ' this path, so the file is not overwritten.
                    If m_application.ActiveDocument.FindWhereUsed(fullFilePath).Count = 0 Then
                        If Not (fullFilePath = "") Then

                            Dim ModelWasSaved As Boolean = False
                            Dim drawToOpen As DrawingDocument
                            ' The returned document is closed at once, because Replace below loads
                            ' the copy from disk by its path.
                            SaveToNew(m_application, ComponentOccurrence.Definition.Document, fullFilePath, True).Close()
                            ModelWasSaved = True

                            ' Looks for a drawing beside the original model with the same base
                            ' name, .idw before .dwg. ModelWasSaved is reused to record which one
                            ' was found (True for .idw, False for .dwg), and later picks the
                            ' copy's extension.
                            Dim partDraw As String = System.IO.Path.ChangeExtension(ComponentOccurrence.Definition.Document.FullFileName, ".idw")
                            Dim partDrawV14 As String = System.IO.Path.ChangeExtension(ComponentOccurrence.Definition.Document.FullFileName, ".dwg")
                            Dim DrawWasPresent As Boolean = False
                            Dim DrawStr As String = ""
                            If System.IO.File.Exists(partDraw) = True Then
                                DrawWasPresent = True
                                ModelWasSaved = True
                                DrawStr = partDraw
                            ElseIf System.IO.File.Exists(partDrawV14) = True Then
                                DrawWasPresent = True
                                ModelWasSaved = False
                                DrawStr = partDrawV14
                            End If
                            ' AndAlso means the question is only asked when a drawing file was
                            ' found.
                            If DrawWasPresent = True AndAlso MsgBox(System.IO.Path.GetFileName(DrawStr) & " exists. Do you want a new copy of this drawing (if it references the copied model)?", MsgBoxStyle.YesNo, "Save as") = MsgBoxResult.Yes Then
                                ' Opened without a window, since it is only read and then saved as
                                ' a copy or closed.
                                drawToOpen = m_application.Documents.Open(DrawStr, False)

                                ''Check if model file is in the drawing reference
                                Dim refFound As Boolean = False

                                Dim II As Integer = 0
                                If drawToOpen.File.ReferencedFileDescriptors.Count > 0 Then
                                    ' Exit For leaves II at the index of the matching descriptor,
                                    ' and that index is reused on the drawing copy below.
                                    For II = 1 To drawToOpen.File.ReferencedFileDescriptors.Count
                                        If drawToOpen.File.ReferencedFileDescriptors.Item(II).FullFileName = ComponentOccurrence.Definition.Document.FullFileName Then
                                            refFound = True
                                            Exit For
                                        End If
                                    Next

                                    If refFound = True Then
                                        Dim NewDrawName As String
                                        If ModelWasSaved = True Then
                                            NewDrawName = System.IO.Path.ChangeExtension(fullFilePath, ".idw")
                                        Else
                                            NewDrawName = System.IO.Path.ChangeExtension(fullFilePath, ".dwg")
                                        End If
                                        ' The drawing copy takes the model copy's base name, for
                                        ' example Bracket - Copy.idw. Its reference at index II is
                                        ' then repointed to the new model, which relies on the
                                        ' copy listing references in the same order as the opened
                                        ' drawing.
                                        Dim NewDraw As DrawingDocument = SaveToNew(m_application, drawToOpen, NewDrawName, True)
                                        NewDraw.File.ReferencedFileDescriptors(II).ReplaceReference(fullFilePath)
                                        NewDraw.Save()
                                        NewDraw.Close(True)

                                    Else
                                        MsgBox("The drawing does not contain this model.")
                                        drawToOpen.Close(True)
                                    End If
                                Else
                                    MsgBox("The drawing does not contain this model.")
                                    drawToOpen.Close(True)
                                End If
                            End If


                            ''check if there is more than one occurance

                            Dim rootDef As ComponentDefinition = DirectCast(m_application.ActiveDocument, AssemblyDocument).ComponentDefinition
                            ' Counts only top-level occurrences whose file matches the source.
                            ' Nested ones are not counted, so the replace-all question appears
                            ' only with two or more at the top level.
                            Dim iOccNum As Integer = 0
                            For Each compOc As ComponentOccurrence In rootDef.Occurrences
                                If compOc.Definition.Document.fullfilename = ComponentOccurrence.Definition.Document.FullFileName Then iOccNum += 1
                            Next

                            If iOccNum > 1 Then
                                If MsgBox("Replace all Occurrences of This Component?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                    ' Replace with True swaps every occurrence of that file; False
                                    ' swaps only the chosen occurrence.
                                    ComponentOccurrence.Replace(fullFilePath, True)
                                Else
                                    ComponentOccurrence.Replace(fullFilePath, False)
                                End If
                            Else
                                ComponentOccurrence.Replace(fullFilePath, False)
                            End If

                        End If

                    Else

                        MsgBox("Failed to overwrite file because it is referenced in the current assembly", MsgBoxStyle.Information)

                    End If

                Else

                    MsgBox("Failed to overwrite file because it is the same name as the current assembly", MsgBoxStyle.Information)

                End If

            End If
        Catch ex As Exception
            ' Any failure after the dialog ends here. Files already written to disk, such as the
            ' model copy, are kept.
            MessageBox.Show("Unable to save and replace component because of an error", "Assembly Tools",
                         MessageBoxButtons.OK, MessageBoxIcon.Warning)
            m_application.StatusBarText = "Unable to save and replace component because of an error"
        End Try


    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property CanAddtoContext As Boolean
        Get

            ' The selection comes from the document being edited, which can be a sub-assembly
            ' edited in place. SelectSet items are indexed from 1, so item 1 is the only entry
            ' when the count is 1.
            Dim sSelectSet As SelectSet = m_application.ActiveEditDocument.SelectSet

            If sSelectSet.Count <> 1 Then
                Return False
            Else
                If TypeOf sSelectSet(1) Is ComponentOccurrence Then
                    Return True
                Else
                    Return False
                End If
            End If

        End Get
    End Property

#End Region

End Class
