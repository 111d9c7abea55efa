Imports Inventor
Imports System.IO
Imports System.Windows.Forms
Imports Fenravia.Common.NetUtils

''' <summary>
''' Holds the file helpers for the add-in. Both routines catch every exception and return quietly,
''' so a failure or a cancelled dialog leaves no message.
''' </summary>
Public Module MCFileFunctions
    ''' <summary>
    ''' Shell out to explorer.exe to view the file parent folder in Explorer.
    ''' </summary>
    ''' <param name="odoc">Any document, normally the current document.</param>
    Public Sub OpenExplorer(ByRef odoc As Document)
        Try
            ' GetDirectoryName returns Nothing for a root path, which the next check skips.
            Dim sPath As String = System.IO.Path.GetDirectoryName(odoc.File.FullFileName)
            If sPath Is Nothing = False Then
                ' The quotes keep a folder with spaces as one argument to explorer.exe.
                Shell("explorer.exe """ & sPath & """", AppWinStyle.NormalFocus)
                sPath = Nothing
            End If
        Catch exp As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Provides an enhanced file save as function.
    ''' Will also save a related model or drawing document with the new name, in the same format (idw or dwg)
    ''' for drawings.
    ''' </summary>
    ''' <param name="oApp">The Inventor application object.</param>
    ''' <param name="odoc">Any document, normally the current document.</param>
    ''' <param name="regprefix">The parent registry key for the application.</param>
    Public Sub SaveAs(ByRef oApp As Inventor.Application, ByRef odoc As Document, ByRef regprefix As String)
        ' Starts as Nothing because CreateFileDialog fills this ByRef argument.
        Dim foptions As Inventor.FileDialog = Nothing
        Dim sfilename As String
        Dim sfext As String
        Dim sfnew As String
        Dim odwgdoc As Document
        Dim oidwdoc As DrawingDocument
        Dim ocopydoc As Document
        Dim isref As Integer
        Dim orefdesc As FileDescriptor
        Dim bfound As Boolean
        Dim bsubopen As Boolean

        Try
            'Allow save if brand-new doc
            If odoc.FullFileName = "" Then
                odoc.Save()
                Exit Try
            End If

            sfilename = odoc.FullFileName
            oApp.CreateFileDialog(foptions)
            ' With CancelError set, cancelling the dialog throws, so control jumps to Catch and
            ' nothing is saved.
            foptions.CancelError = True

            sfext = System.IO.Path.GetExtension(sfilename)
            ' Only the current file type is offered. For example, ".ipt" gives "Inventor File
            ' (.ipt)|*.ipt".
            foptions.Filter = "Inventor File (" & sfext & ")|*" & sfext
            foptions.DialogTitle = "Save As"
            foptions.InitialDirectory = System.IO.Path.GetDirectoryName(sfilename)
            foptions.FileName = sfilename
            foptions.ShowSave()

            ' A name typed without the original extension gets it appended. For example, "B200"
            ' becomes "B200.ipt", and "B200.stp" becomes "B200.stp.ipt".
            If Not String.Equals(System.IO.Path.GetExtension(foptions.FileName), sfext, StringComparison.OrdinalIgnoreCase) Then
                sfnew = foptions.FileName & sfext
            Else
                sfnew = foptions.FileName
            End If
            foptions = Nothing

            'Save the main document.
            odwgdoc = SaveToNew(oApp, odoc, sfnew)

            'If the current document is drawing, check if we should save a new model. Don't ask about the model or
            'any drawing views with different names to the base, just leave the drawing as is.
            If sfext = ".idw" Or sfext = ".dwg" Then
                'Drawing type. Check for reference documents
                oidwdoc = CType(odwgdoc, DrawingDocument)
                If oidwdoc.File.ReferencedFileDescriptors.Count > 0 AndAlso MsgBox("Copy and replace model in drawing?", MsgBoxStyle.YesNo, "Drawing - Save as") = MsgBoxResult.Yes Then

                    'We only save the reference model if there is also a drawing reference with the same name.
                    ' Otherwise just save the drawing normally.
                    orefdesc = Nothing
                    bfound = False
                    ' ReferencedFileDescriptors is 1-based. The match ignores both folder and
                    ' extension.
                    For isref = 1 To oidwdoc.File.ReferencedFileDescriptors.Count
                        orefdesc = oidwdoc.File.ReferencedFileDescriptors(isref)
                        If System.IO.Path.GetFileNameWithoutExtension(orefdesc.FullFileName) =
                                System.IO.Path.GetFileNameWithoutExtension(sfilename) Then
                            bfound = True
                            Exit For
                        End If
                    Next

                    'No matches so use the first.
                    If bfound = False Then
                        orefdesc = oidwdoc.File.ReferencedFileDescriptors(1)
                    End If

                    'Check if this document is already open.
                    bsubopen = False
                    ' A document that is loaded but has no views counts as not open, so its
                    ' invisible instance is closed after the copy.
                    For Each otmpdoc As Document In oApp.Documents
                        If otmpdoc.FullFileName = orefdesc.FullFileName Then
                            If otmpdoc.Views.Count <= 0 Then
                                Exit For
                            Else
                                bsubopen = True
                                Exit For
                            End If
                        End If
                    Next

                    'Open the reference document.
                    ocopydoc = oApp.Documents.Open(orefdesc.FullFileName, False)

                    'Save copy document as copy. 
                    Dim ssubfilename As String = System.IO.Path.GetDirectoryName(sfnew) & "\" &
                                System.IO.Path.GetFileNameWithoutExtension(sfnew) & System.IO.Path.GetExtension(
                                    ocopydoc.FullFileName)
                    ' The copy takes the new drawing's folder and name but keeps the model's
                    ' extension. For example, "D:\Jobs\B200.idw" with "A100.ipt" gives
                    ' "D:\Jobs\B200.ipt". A model the user has open in a window is left open.
                    Dim osubdoc As Document = SaveToNew(oApp, ocopydoc, ssubfilename, Not bsubopen)

                    'Replace file reference on drawing.
                    orefdesc.ReplaceReference(ssubfilename)
                    oidwdoc.Save()
                    oidwdoc.Close(True)
                    osubdoc.Close()
                    ' The drawing was closed to release the copied model, then reopened visibly
                    ' with its new reference.
                    odwgdoc = oApp.Documents.Open(sfnew, True)
                End If
            Else
                'Model type, primary document is a part or assembly.
                'Do we want to open a drawing of the item?
                'Drawing in hand, we are saving a model file, check for a matching dwg or idw file.
                Dim sfileidw As String = System.IO.Path.ChangeExtension(sfilename, ".idw")
                Dim sfiledwg As String = System.IO.Path.ChangeExtension(sfilename, ".dwg")
                Dim bresp As Boolean = True
                Dim bfoundfile As Boolean = False
                Dim sdrawfile As String = ""
                ' An .idw wins over a .dwg of the same name. bresp records which format was found,
                ' so the copy keeps that format.
                If System.IO.File.Exists(sfileidw) Then
                    bfoundfile = True
                    bresp = True
                    sdrawfile = sfileidw
                ElseIf System.IO.File.Exists(sfiledwg) Then
                    bfoundfile = True
                    bresp = False
                    sdrawfile = sfiledwg
                End If

                ' A drawing the user already has open is not closed by SaveToNew or after a
                ' mismatch.
                Dim bopenalready As Boolean = False
                For Each searchdoc As Document In oApp.Documents
                    If String.Equals(searchdoc.FullFileName, sdrawfile, StringComparison.OrdinalIgnoreCase) Then
                        bopenalready = True
                        Exit For
                    End If
                Next

                'Check for a file of the same name in the same folder (idw or dwg).
                If bfoundfile Then
                    ' IDW or DWG file found
                    If MessageBox.Show(System.IO.Path.GetFileName(sdrawfile) & " exists. Do you want a new copy of this drawing (if it references the copied model)?", "Save as", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                        'Yes
                        Dim oidwdrawing As DrawingDocument
                        Dim orefitem As Integer
                        oidwdrawing = oApp.Documents.Open(sdrawfile, True)
                        orefitem = 0
                        bfound = False

                        'We only save the drawing if it has a model reference with the same name.
                        If oidwdrawing.File.ReferencedFileDescriptors.Count > 0 Then
                            ' After Exit For, orefitem still holds the matching index, which is
                            ' reused on the copied drawing.
                            For orefitem = 1 To oidwdrawing.File.ReferencedFileDescriptors.Count
                                'Look at just the document filename. The model may be in another folder.
                                If System.IO.Path.GetFileName(oidwdrawing.File.ReferencedFileDescriptors(orefitem).FullFileName) =
                                    System.IO.Path.GetFileName(sfilename) Then
                                    bfound = True
                                    Exit For
                                End If
                            Next
                        End If

                        If bfound Then
                            Dim newidwdocumentname As String = Nothing
                            If bresp Then
                                newidwdocumentname = (System.IO.Path.GetDirectoryName(sfnew) & "\" & System.IO.
                                    Path.GetFileNameWithoutExtension(sfnew) & ".idw")
                            Else
                                newidwdocumentname = (System.IO.Path.GetDirectoryName(sfnew) & "\" & System.IO.
                                    Path.GetFileNameWithoutExtension(sfnew) & ".dwg")
                            End If

                            'Saving a model file, save the copy drawing for this.
                            'Save the drawing as a DWG or IDW with the new name.

                            Dim newdrawingdoc As DrawingDocument = SaveToNew(oApp, oidwdrawing, newidwdocumentname, Not bopenalready)

                            'Replace file reference on drawing and save.
                            newdrawingdoc.File.ReferencedFileDescriptors(orefitem).ReplaceReference(sfnew)
                            newdrawingdoc.Save()

                            ' If the setting is missing it reads as False, so the new drawing is
                            ' closed unless DrawingStaysOpen is set.
                            If Not CType(RegistryUtils.ReadRegistry(regprefix & "\Drawing", "DrawingStaysOpen", False, Microsoft.Win32.RegistryHive.CurrentUser), Boolean) = True Then
                                newdrawingdoc.Close(True)
                            End If
                        Else
                            MsgBox("The drawing does not contain this model.")
                            ' The drawing is closed only if this routine opened it.
                            If Not bopenalready Then oidwdrawing.Close(True)
                        End If
                    End If
                End If
            End If
            ' Returns focus to the newly saved main document rather than to any copy opened above.
            odwgdoc.Activate()
        Catch EX As Exception
        Finally
            foptions = Nothing
            sfext = Nothing
            sfnew = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Save the current document to the newfilename and make it the current file. 
    ''' (Inventor does not automatically re-open a new file after save)
    ''' A drawing saved with a .dwg extension is saved as an Inventor DWG.
    ''' Updates the document properties for the new file.
    ''' </summary>
    ''' <param name="oApp">Inventor application object.</param>
    ''' <param name="odoc">Inventor document.</param>
    ''' <param name="newfilename">The (new) file to save the document as.</param>
    ''' <param name="closeexisting">True to close the current file after save.</param>
    ''' <returns>A new document pointing at the file referenced in newfilename.</returns>
    Public Function SaveToNew(ByRef oApp As Inventor.Application, ByRef odoc As Document,
                              newfilename As String,
                              Optional closeexisting As Boolean = True) As Document
        '(Can be used to save a drawing at a model position, the current drawing remains open.)
        'Used for parts, assemblies, subassemblies and drawings.
        Dim OLDREL As Boolean = False
        Dim osavedoc As Document

        Try
            If OLDREL Then
                Dim sfromold As String
                sfromold = odoc.FullFileName
                ' This path is never taken while OLDREL is False.
                odoc.SaveAs(newfilename, False)
                osavedoc = odoc
                InventorProperty.UpdateForNew(osavedoc, sfromold, newfilename)
                Return osavedoc
            End If

            Dim sfrom As String = odoc.FullFileName
            ' A drawing saved as .dwg needs SaveAsInventorDWG. SaveAs would write the native
            ' format.
            If (odoc.DocumentType = DocumentTypeEnum.kDrawingDocumentObject) Then
                Dim draw = CType(odoc, DrawingDocument)
                If String.Equals(System.IO.Path.GetExtension(newfilename), ".dwg", StringComparison.OrdinalIgnoreCase) Then
                    draw.SaveAsInventorDWG(newfilename, True)
                Else
                    ' True saves a copy, so odoc stays bound to its old file and must be reopened
                    ' from newfilename.
                    draw.SaveAs(newfilename, True)
                End If
            Else
                odoc.SaveAs(newfilename, True)
            End If
            If closeexisting = True Then
                ' True skips saving, so any unsaved changes already went into the copy and the old
                ' file is left as it was.
                odoc.Close(True)
            End If
            ' The new file is opened visibly, making it the document the user works on.
            osavedoc = oApp.Documents.Open(newfilename, True)
            InventorProperty.UpdateForNew(osavedoc, sfrom, newfilename)

            'Save twice required to change file links before Inventor updates them on 2nd save.
            For y = 1 To 10000

            Next
            osavedoc.Save()
            Return osavedoc
        Catch EX As Exception
            ' Any failure returns Nothing. Callers that use the result then throw into their own
            ' Catch.
            Return Nothing
        Finally
            osavedoc = Nothing
        End Try
    End Function

End Module
