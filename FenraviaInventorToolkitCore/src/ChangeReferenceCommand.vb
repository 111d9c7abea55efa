' Repoints a document's first file reference to another file chosen in a dialog, optionally
' copying the referenced file first. ReplaceDerivedReferenceCommand and its subclass
' CopyReplaceDerivedReferenceCommand handle part documents through ChangeReference, passing False
' or True for savecopy. ReplaceReferenceCommand and its base CopyReplaceReferenceCommand do the
' same for presentation documents through Changereference, where the reference is an assembly. In
' the part copy path, a drawing of the referenced model can also be copied and pointed at the new
' model.
Imports System.Windows.Forms
Imports Fenravia.Common.InventorUtils
Imports Fenravia.InventorToolkit.Base
Imports Inventor
Imports System.IO

#Region "Part Replace Derived Reference Command "

Public Class ReplaceDerivedReferenceCommand
    Inherits CustomCommand
#Region " Public Sub New "
    ''' <summary>
    ''' Creates the button with fixed description and tooltip text instead of the base class fields.
    ''' </summary>
    Public Sub New(ByVal cmdClientID As String,
               ByVal appLevel As Integer,
               ByVal inventorApp As Inventor.Application)

        Me.cmdStdIcon = My.Resources.replacereferencesmall
        Me.cmdLargeIcon = My.Resources.replacereferencelarge
        CreateButton(1, appLevel, inventorApp, cmdDisplayName, cmdInternalName, _
                   CommandTypesEnum.kFileOperationsCmdType, cmdClientID,
                   "Change the referenced derived file.", "Change the referenced derived file.",
                   cmdStdIcon, cmdLargeIcon, ButtonDisplayEnum.kAlwaysDisplayText, False)

    End Sub
    ''' <summary>
    ''' Sets only the icons and creates no button. A subclass constructor without an explicit
    ''' MyBase.New call runs this one first and then creates its own button.
    ''' </summary>
    Public Sub New()
        Me.cmdStdIcon = My.Resources.replacereferencesmall
        Me.cmdLargeIcon = My.Resources.replacereferencelarge
    End Sub
#End Region
    Protected Overrides Sub ButtonDefinition_OnExecute(
        ByVal context As NameValueMap)
        If Level() Then
            If m_commandIsRunning Then StopCommand()
            ExecuteCommand()
        End If
    End Sub
    Public Overrides Sub ExecuteCommand()
        Try
            ' Only an open part document is accepted; any other active document gets the message
            ' instead.
            If Not m_application.ActiveDocument Is Nothing AndAlso m_application.ActiveDocument.DocumentType = DocumentTypeEnum.kPartDocumentObject Then

                ' The button shows as pressed while the dialog and file work run, and the Finally
                ' block releases it on every exit path.
                ButtonDefinition.Pressed = True
                ChangeReference(False, m_application.ActiveDocument, cmdDisplayName)
            Else : MessageBox.Show("Please open a part document to run this command", "Inventor Tools", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
        Finally
            ButtonDefinition.Pressed = False

        End Try
    End Sub
    ''' <summary>
    ''' The part must already be saved and must reference at least one file; only the first
    ''' referenced file descriptor (index 1) is read and replaced. With savecopy False the user
    ''' picks an existing file to reference. With savecopy True the referenced file is first saved
    ''' under a new name and the part is pointed at that copy.
    ''' </summary>
    Friend Sub ChangeReference(savecopy As Boolean, ByRef oIPTdoc As PartDocument, cmdName As String)
        Dim oRefDoc As Document = Nothing
        Try
            If Not oIPTdoc.FullFileName = "" Then
                If oIPTdoc.File.ReferencedFileDescriptors.Count > 0 Then
                    Dim filename As String = oIPTdoc.File.ReferencedFileDescriptors(1).FullFileName
                    Dim oFileDlg As Inventor.FileDialog
                    oFileDlg = Nothing
                    Dim oCompExt As String
                    ' The filter offers only the referenced file's own extension, so a reference
                    ' to base.ipt gives the filter Component Files (.ipt)|*.ipt.
                    oCompExt = System.IO.Path.GetExtension(filename)

                    CType(oIPTdoc.Parent, Inventor.Application).CreateFileDialog(oFileDlg)
                    ' With CancelError set, cancelling the dialog throws; the catch below
                    ' turns that into userCanceled = True.
                    oFileDlg.CancelError = True

                    'Set the file filters
                    oFileDlg.Filter = "Component Files (" & oCompExt & ")|*" & oCompExt
                    oFileDlg.FilterIndex = 1
                    oFileDlg.InitialDirectory = System.IO.Path.GetDirectoryName(filename)
                    Dim userCanceled As Boolean = False
                    Try

                        If savecopy Then
                            oFileDlg.DialogTitle = "Save Referenced file as"
                            ' The suggested name sits beside the referenced file with Copy of in
                            ' front, so base.ipt is offered as Copy of base.ipt in the same
                            ' folder.
                            oFileDlg.FileName = System.IO.Path.GetDirectoryName(filename) & "\Copy of " & System.IO.Path.GetFileName(filename)
                            oFileDlg.ShowSave()
                        Else
                            oFileDlg.DialogTitle = "Change Referenced file to"
                            oFileDlg.ShowOpen()

                        End If

                    Catch
                        'if cancel or no selection return
                        userCanceled = True

                    End Try
                    If Not userCanceled Then


                        ' The chosen path is read before the dialog is released. It is the target
                        ' for both the copy and the replaced reference.
                        Dim ModifiedcompFileName As String = oFileDlg.FileName
                        oFileDlg = Nothing

                        If savecopy Then
                            ' The referenced model is opened invisibly so it can be saved under
                            ' the new name. oRefDoc stays open for the drawing search below and is
                            ' closed later.
                            oRefDoc = oIPTdoc.Parent.Documents.Open(filename, False)
                            ' The document returned by SaveToNew is closed at once; only oRefDoc
                            ' is used afterwards.
                            MCFileFunctions.SaveToNew(m_application, oRefDoc, ModifiedcompFileName, False).Close(False)

                            'look for a drawing of the original referenced file (.idw or .dwg)
                            Dim refdrawIsIdw As Boolean = True
                            Dim filename_DWG As String
                            Dim filename_IDW As String
                            Dim processName As String

                            filename_IDW = System.IO.Path.ChangeExtension(oRefDoc.FullFileName, ".idw")
                            filename_DWG = System.IO.Path.ChangeExtension(oRefDoc.FullFileName, ".dwg")
                            Dim DrawingExists As Boolean = False
                            processName = Nothing
                            ' An .idw beside the model is checked first, so a .dwg is used only
                            ' when no .idw exists.
                            If System.IO.File.Exists(filename_IDW) Then
                                DrawingExists = True
                                refdrawIsIdw = True
                                processName = filename_IDW

                            ElseIf System.IO.File.Exists(filename_DWG) Then
                                DrawingExists = True
                                refdrawIsIdw = False
                                processName = filename_DWG
                            End If
                            If DrawingExists Then
                                ' The drawing is left alone unless the user answers Yes.
                                If MsgBox(System.IO.Path.GetFileName(processName) & " exists. Do you want a new copy of this drawing (if it references the copied model)?", MsgBoxStyle.YesNo, "Save as") = vbYes Then

                                    Dim oRefDrwDoc As DrawingDocument, copyref As Boolean
                                    Dim lrefnum As Integer
                                    Dim newdrawfilename As String

                                    oRefDrwDoc = m_application.Documents.Open(processName, False)
                                    copyref = False
                                    lrefnum = 0
                                    'now test to see if this drawing includes the copied model for replacement to the new copy.
                                    If oRefDrwDoc.File.ReferencedFileDescriptors.Count > 0 Then
                                        Dim maxreferences As Integer
                                        maxreferences = oRefDrwDoc.File.ReferencedFileDescriptors.Count

                                        ' Descriptor indexes are 1-based. The loop stops at the
                                        ' first reference whose full file name equals oRefDoc's,
                                        ' leaving that index in lrefnum.
                                        lrefnum = 1
                                        Do While lrefnum <= maxreferences

                                            Dim currentreference As String
                                            currentreference = oRefDrwDoc.File.ReferencedFileDescriptors.Item(lrefnum).FullFileName
                                            If currentreference = oRefDoc.FullFileName Then
                                                copyref = True
                                                Exit Do
                                            End If
                                            lrefnum += 1
                                        Loop

                                        If copyref = True Then
                                            'save the drawing under the new model name and point it at the new model
                                            If refdrawIsIdw Then
                                                ' The new drawing takes the new model's path with
                                                ' the original drawing's extension; for example,
                                                ' Copy of base.ipt with an .idw drawing gives Copy
                                                ' of base.idw.
                                                newdrawfilename = System.IO.Path.ChangeExtension(ModifiedcompFileName, ".idw")
                                            Else
                                                newdrawfilename = System.IO.Path.ChangeExtension(ModifiedcompFileName, ".dwg")
                                            End If
                                            Dim oNewDrwDoc As DrawingDocument = MCFileFunctions.SaveToNew(m_application, oRefDrwDoc, newdrawfilename, True)

                                            ' The index found in the original drawing is reused on
                                            ' the copy, so this relies on the copy listing its
                                            ' referenced files in the same order.
                                            oNewDrwDoc.File.ReferencedFileDescriptors.Item(lrefnum).ReplaceReference(ModifiedcompFileName)
                                            oNewDrwDoc.Save()
                                            oNewDrwDoc.Close(True)


                                        Else
                                            MsgBox("The drawing does not contain this model.")
                                            oRefDrwDoc.Close(True)
                                        End If
                                    Else
                                        MsgBox("The drawing does not contain this model.")
                                        oRefDrwDoc.Close(True)
                                    End If

                                End If
                            End If
                            ' oRefDoc is cleared after closing so the Catch block does not close
                            ' it a second time.
                            oRefDoc.Close(True)
                            oRefDoc = Nothing
                        End If

                        ' Runs in both modes: the part's first reference is pointed either at the
                        ' selected file or at the freshly saved copy.
                        oIPTdoc.File.ReferencedFileDescriptors.Item(1).ReplaceReference(ModifiedcompFileName)
                    End If

                Else
                    MsgBox("No Referenced Files", , cmdName)
                End If
            Else
                MsgBox("File must first be saved", , cmdName)
            End If
        Catch ex As Exception
            ' If the failure happens while the referenced model is still open, it is closed before
            ' the message is shown.
            If oRefDoc IsNot Nothing Then oRefDoc.Close(True)
            MsgBox("Unable to Replace Reference. Replacement component must originally be a copy of the current component.", , cmdName)
        End Try


    End Sub

End Class

#End Region
#Region "Copy SAVE AS and update Reference Command"

''' <summary>
''' Behaves like its base command but passes True for savecopy, so the referenced file is copied
''' before the reference is replaced.
''' </summary>
Public Class CopyReplaceDerivedReferenceCommand
    Inherits ReplaceDerivedReferenceCommand
    ''' <summary>
    ''' There is no explicit MyBase.New call, so the base class's parameterless constructor runs
    ''' first; this constructor then sets its own icons and creates the button.
    ''' </summary>
    Public Sub New(ByVal cmdClientID As String,
           ByVal appLevel As Integer,
           ByVal inventorApp As Inventor.Application)

        Me.cmdStdIcon = My.Resources.copyandreplacesmall
        Me.cmdLargeIcon = My.Resources.copyandreplacelarge
        CreateButton(1, appLevel, inventorApp, cmdDisplayName, cmdInternalName, _
                   CommandTypesEnum.kFileOperationsCmdType, cmdClientID,
                   "Copy and replace the referenced derived file.", "Copy and replace the referenced derived file.",
                   cmdStdIcon, cmdLargeIcon, ButtonDisplayEnum.kAlwaysDisplayText, False)

    End Sub

    Protected Overrides Sub ButtonDefinition_OnExecute(
       ByVal context As NameValueMap)
        If Level() Then
            If m_commandIsRunning Then StopCommand()
            ExecuteCommand()
        End If
    End Sub

    Public Overrides Sub ExecuteCommand()
        Try
            If Not m_application.ActiveDocument Is Nothing AndAlso m_application.ActiveDocument.DocumentType = DocumentTypeEnum.kPartDocumentObject Then

                ButtonDefinition.Pressed = True
                ChangeReference(True, m_application.ActiveDocument, cmdDisplayName)
            Else : MessageBox.Show("Please open a part document to run this command", "Inventor Toolkit", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
        Finally
            ButtonDefinition.Pressed = False

        End Try
    End Sub
End Class

#End Region
''' <summary>
''' Presentation counterpart of ReplaceDerivedReferenceCommand. It inherits Changereference from
''' CopyReplaceReferenceCommand and calls it with savecopy False.
''' </summary>
Public Class ReplaceReferenceCommand
    Inherits CopyReplaceReferenceCommand
    Public Sub New(ByVal cmdClientID As String,
                     ByVal appLevel As Integer,
                     ByVal inventorApp As Inventor.Application)
        Me.cmdStdIcon = My.Resources.replacereferencesmall
        Me.cmdLargeIcon = My.Resources.replacereferencelarge
        CreateButton(1, appLevel, inventorApp, cmdDisplayName, cmdInternalName, CommandTypesEnum.kFileOperationsCmdType, cmdClientID, cmdDescription, cmdTooltip, cmdStdIcon, cmdLargeIcon, ButtonDisplayEnum.kAlwaysDisplayText, False)

    End Sub
    Protected Overrides Sub ButtonDefinition_OnExecute(
       ByVal context As NameValueMap)
        If Level() Then
            If m_commandIsRunning Then StopCommand()
            ExecuteCommand()
        End If
    End Sub
    Public Overrides Sub ExecuteCommand()
        Try
            ' Only presentation documents are accepted here.
            If Not m_application.ActiveDocument Is Nothing AndAlso m_application.ActiveDocument.DocumentType = DocumentTypeEnum.kPresentationDocumentObject Then

                ButtonDefinition.Pressed = True
                Changereference(False, m_application.ActiveDocument, cmdDisplayName)
            Else : MessageBox.Show("Please open a presentation document to run this command", "Inventor Tools", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
        Finally
            ButtonDefinition.Pressed = False

        End Try
    End Sub

End Class


Public Class CopyReplaceReferenceCommand
    Inherits CustomCommand
    Public Sub New(ByVal cmdClientID As String,
                    ByVal appLevel As Integer,
                    ByVal inventorApp As Inventor.Application)

        Me.cmdStdIcon = My.Resources.copyandreplacesmall
        Me.cmdLargeIcon = My.Resources.copyandreplacelarge
        CreateButton(1, appLevel, inventorApp, cmdDisplayName, cmdInternalName, CommandTypesEnum.kFileOperationsCmdType, cmdClientID, cmdDescription, cmdTooltip, cmdStdIcon, cmdLargeIcon, ButtonDisplayEnum.kAlwaysDisplayText, False)

    End Sub
    ''' <summary>
    ''' Sets only the icons and creates no button. ReplaceReferenceCommand's constructor runs it
    ''' implicitly before creating its own button.
    ''' </summary>
    Public Sub New()
        Me.cmdStdIcon = My.Resources.copyandreplacesmall
        Me.cmdLargeIcon = My.Resources.copyandreplacelarge
    End Sub
    Protected Overrides Sub ButtonDefinition_OnExecute(
      ByVal context As NameValueMap)
        If Level() Then
            If m_commandIsRunning Then StopCommand()
            ExecuteCommand()
        End If
    End Sub

    Public Overrides Sub ExecuteCommand()

        Try
            If Not m_application.ActiveDocument Is Nothing AndAlso m_application.ActiveDocument.DocumentType = DocumentTypeEnum.kPresentationDocumentObject Then

                ButtonDefinition.Pressed = True
                Changereference(True, m_application.ActiveDocument, cmdDisplayName)
            Else : MessageBox.Show("Please open a presentation document to run this command", "Inventor Toolkit", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception

        Finally
            ButtonDefinition.Pressed = False
        End Try


    End Sub
    ''' <summary>
    ''' Works like ChangeReference for parts, but the reference is always treated as an assembly.
    ''' The filter is fixed to .iam, and the dialog starts in the presentation's folder suggesting
    ''' the presentation's name with .iam, so layout.ipn is offered as layout.iam. No drawing is
    ''' copied in this path.
    ''' </summary>
    Friend Sub Changereference(ByVal savecopy As Boolean, ByRef oIPNdoc As PresentationDocument, ByVal cmdDisplayName As String)
        Try
            If Not oIPNdoc.FullFileName = "" Then

                If oIPNdoc.File.ReferencedFileDescriptors.Count > 0 Then
                    Dim filename As String = oIPNdoc.File.ReferencedFileDescriptors(1).FullFileName
                    Dim oFileDlg As Inventor.FileDialog
                    oFileDlg = Nothing
                    Dim oCompExt As String
                    oCompExt = ".iam"
                    CType(oIPNdoc.Parent, Inventor.Application).CreateFileDialog(oFileDlg)
                    oFileDlg.CancelError = True

                    'Set the file filters
                    oFileDlg.Filter = "Assembly Files (" & oCompExt & ")|*" & oCompExt
                    oFileDlg.FilterIndex = 1
                    oFileDlg.InitialDirectory = System.IO.Path.GetDirectoryName(oIPNdoc.FullFileName)
                    oFileDlg.FileName = System.IO.Path.GetFileNameWithoutExtension(oIPNdoc.FullFileName) & ".iam"
                    Dim userCanceled As Boolean = False
                    Try
                        If savecopy Then

                            oFileDlg.DialogTitle = "Save Referenced Assembly as"
                            oFileDlg.ShowSave()
                        Else
                            oFileDlg.DialogTitle = "Change Referenced file to"
                            oFileDlg.ShowOpen()

                        End If
                    Catch
                        'if cancel or no selection return
                        userCanceled = True

                    End Try
                    If Not userCanceled Then


                        Dim ModifiedcompFileName As String = oFileDlg.FileName
                        oFileDlg = Nothing

                        If savecopy Then
                            Dim oRefDoc As AssemblyDocument
                            oRefDoc = oIPNdoc.Parent.Documents.Open(filename)
                            ' SaveAs with True writes a copy under the new name while the opened
                            ' document keeps its original name; that document is then closed.
                            oRefDoc.SaveAs(ModifiedcompFileName, True)
                            oRefDoc.Close(False)
                        End If

                        ' The first reference is replaced in both modes, and the presentation
                        ' itself is not saved here.
                        oIPNdoc.File.ReferencedFileDescriptors.Item(1).ReplaceReference(ModifiedcompFileName)
                        MessageBox.Show("Reference replaced to " & ModifiedcompFileName & vbCrLf & "Browser display updates when file reopened.", cmdDisplayName)
                    End If

                Else
                    MsgBox("No Referenced Files", , cmdDisplayName)
                End If
            Else
                MsgBox("File must first be saved", , cmdDisplayName)
            End If
        Catch ex As Exception
            ' Any exception from opening, copying or replacing ends here with one generic message,
            ' and no earlier step is rolled back.
            MessageBox.Show("Unable to Replace Reference", cmdDisplayName)
        End Try
    End Sub

End Class
