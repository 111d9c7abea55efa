' Opens Windows Explorer with the current model file highlighted in its folder. ExecuteCommand
' first asks GetSelectedDocument for the document behind a single selected object: an assembly
' occurrence, a component or part definition, or the model edge under a drawing curve. If nothing
' resolves, it falls back to the document that CommonInventor.GetRealActiveDoc returns for the
' active document. Documents never saved are refused with a message, because there is no file on
' disk to select. CanAddtoContext reruns the same selection lookup to report whether a selection
' resolves to a document.
Imports System.Windows.Forms
Imports Inventor
Imports System.Runtime.InteropServices
Imports System.IO
Imports Fenravia.Common.InventorUtils

Public Class OpenExplorerCommand
    Inherits Base.CustomCommand
    ''' <summary>
    ''' Registers a query-only button whose display name and description are both the fixed text
    ''' "Open File Location" rather than the shared cmdDisplayName and cmdDescription fields.
    ''' </summary>
    Public Sub New(cmdClientID As String, appLevel As Integer, inventorApp As Inventor.Application)
        MyBase.New()

        'standard parameters
        cmdStdIcon = My.Resources.FolderSmall
        cmdLargeIcon = My.Resources.FolderLarge

        MyBase.CreateButton(0, appLevel, inventorApp,
                            "Open File Location", cmdInternalName, CommandTypesEnum.kQueryOnlyCmdType, cmdClientID,
                            "Open File Location", cmdTooltip, cmdStdIcon, cmdLargeIcon,
                            ButtonDisplayEnum.kAlwaysDisplayText, False)
    End Sub

    Protected Overrides Sub ButtonDefinition_OnExecute(Context As NameValueMap)
        If Level() Then
            ' A command that is still running is stopped first, so each click runs ExecuteCommand
            ' from a fresh start.
            If m_commandIsRunning Then
                StopCommand()
            End If
            ExecuteCommand()
        End If
    End Sub

    Public Overrides Sub ExecuteCommand()

        Try
            Dim currentDoc As Document = Nothing
            ' A selection takes precedence over the active document. GetSelectedDocument returns
            ' Nothing for an empty, multiple or unsupported selection.
            currentDoc = GetSelectedDocument()
            If currentDoc Is Nothing Then
                currentDoc = CommonInventor.GetRealActiveDoc(m_application, m_application.ActiveDocument)
            End If

            ' A FileSaveCounter of 0 means the document has never been saved, so FullFileName
            ' names no file that Explorer could select.
            If currentDoc.FileSaveCounter = 0 Then
                MsgBox("This file has not yet been saved, and does not yet exist on disk. Please save it before using this command.", , "Open File Location")
                Exit Sub
            End If

            Try
                Dim sFileLocation As String = currentDoc.FullFileName
                ' The argument has the form /select,"path", which opens the containing folder with
                ' the file highlighted. The quotes keep a path with spaces as one argument, for
                ' example /select,"C:\Work\My Part.ipt".
                Process.Start("explorer.exe", String.Concat("/select,""", sFileLocation, """"))
            Catch
                ' The failure message shows only the folder, which GetDirectoryName takes from the
                ' full file name.
                MsgBox(String.Concat("Unable to open folder location:" & ControlChars.Lf & ControlChars.Lf, System.IO.Path.GetDirectoryName(currentDoc.FullFileName)), , "Open File Location")
                Exit Sub
            End Try

        Catch ex As Exception
            ' Any other exception, including one raised while resolving the document, is reported
            ' only by its message.
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the selection of ActiveEditDocument. It returns a document only when exactly one
    ''' object is selected and that object maps to a document for the current document type.
    ''' </summary>
    Public Function GetSelectedDocument() As Document
        GetSelectedDocument = Nothing

        'Get the EditDocument
        Dim activeDoc As Document
        activeDoc = m_application.ActiveEditDocument

        'Set up some variables
        Dim tempDoc As Document = Nothing
        Dim selectSet As SelectSet
        selectSet = activeDoc.SelectSet

        'If nothing selected quit
        If selectSet.Count = 0 Then
            Return Nothing
        End If

        'Only allow a single object to be selected.
        If selectSet.Count > 1 Then
            Return Nothing
        End If

        'Get the object in the select set
        Dim selectedObj As Object = Nothing

        ' Presentation documents never yield a document, whatever is selected.
        If activeDoc.DocumentType = DocumentTypeEnum.kPresentationDocumentObject Then
            Return Nothing
        End If

        ' In an assembly, a selected occurrence leads to its definition's document, and a selected
        ' assembly definition leads to its own document. Any other selected object, such as a
        ' face, returns Nothing.
        If activeDoc.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then
            selectedObj = selectSet(1)
            If TypeOf selectedObj Is ComponentOccurrence Then
                tempDoc = CType(CType(selectedObj, ComponentOccurrence).Definition, ComponentDefinition).Document
            ElseIf TypeOf selectedObj Is AssemblyComponentDefinition Then
                ' selectedObj is typed Object, so Document is resolved late-bound here.
                tempDoc = selectedObj.Document
            Else
                Return Nothing
            End If
        ElseIf activeDoc.DocumentType = DocumentTypeEnum.kDrawingDocumentObject Then
            Dim selectedCurveSegment As DrawingCurveSegment = Nothing
            Try
                ' In a drawing, only a selected DrawingCurveSegment is accepted. A failed cast
                ' means something else was selected.
                selectedCurveSegment = CType(selectSet(1), DrawingCurveSegment)
            Catch tEx As Exception
                Return Nothing
            End Try

            Try
                Dim selectedCurve As DrawingCurve = selectedCurveSegment.Parent
                ' Only curves whose model geometry is an EdgeProxy are followed, and Parent.Parent
                ' of the proxy is cast to an occurrence. Other curves leave tempDoc as Nothing,
                ' and any failure along this chain returns Nothing.
                If TypeOf selectedCurve.ModelGeometry Is EdgeProxy Then
                    tempDoc = CType(CType(selectedCurve.ModelGeometry, EdgeProxy).Parent.Parent, ComponentOccurrence).Definition.Document
                End If
            Catch
                Return Nothing
            End Try
        ElseIf activeDoc.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
            selectedObj = selectSet(1)
            ' In a part, only a selected PartComponentDefinition counts. Selected faces, edges or
            ' features give Nothing.
            If TypeOf selectedObj Is PartComponentDefinition Then
                tempDoc = selectedObj.Document
            End If
        End If

        If Not (tempDoc Is Nothing) Then
            GetSelectedDocument = tempDoc
        Else
            GetSelectedDocument = Nothing
        End If

    End Function


    ''' <summary>
    ''' True exactly when GetSelectedDocument resolves a document. The whole lookup is repeated on
    ''' every read.
    ''' </summary>
    Public ReadOnly Property CanAddtoContext() As Boolean
        Get
            Dim selDoc As Document = GetSelectedDocument()
            If selDoc Is Nothing Then
                CanAddtoContext = False
            Else
                CanAddtoContext = True
            End If
        End Get
    End Property

End Class
