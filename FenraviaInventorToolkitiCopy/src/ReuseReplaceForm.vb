' Lists each part referenced by the active edit assembly in a grid and lets the user mark it as
' Copy or Reuse, writing the choice into a dictionary keyed by full file name. The constructor
' stores the caller's inputs in shared fields. Load fills the grid and seeds every part with
' "Copy", and clicks on the grid toggle that entry. Parts that derive from another part, or are
' derived into one, are shaded and locked at Copy. OK and Cancel both only close the form, so the
' dictionary holds whatever was toggled either way.
Imports Inventor

Public Class ReuseReplaceForm

    Public Event NodeMouseClick As TreeNodeMouseClickEventHandler

    Public Shared ThisApplication As Inventor.Application
    ''' <summary>
    ''' The caller's dictionary object, so entries added or changed here are seen by the caller.
    ''' Load uses Add, which throws if a part's file name is already a key.
    ''' </summary>
    Public Shared DictCopyReuse As Dictionary(Of String, String)
    Public Shared GA As Inventor.AssemblyDocument
    Public Shared SourceAsmFilename As String
    Public Shared SourceAsmDoc As Inventor.AssemblyDocument
    ''' <summary>
    ''' False only while Load is filling the grid.
    ''' </summary>
    Public Shared Initialized As Boolean = True
    Public Shared DictOfDuplicatedTreeNodes As New Dictionary(Of TreeNode, String)
    Public Shared ScreenLeft As Integer
    Public Shared ScreenTop As Integer
    Public Shared DictTreenodesByFilename As New Dictionary(Of String, List(Of TreeNode))
    Dim title As String
    Private sendercommand As Base.CustomCommand

    Public Sub New(ByVal App As Inventor.Application, ByRef DictCopyReuseInput As Dictionary(Of String, String),
                   ByVal SourceAsmFileNameInput As String, ByVal GAInput As Inventor.AssemblyDocument,
                   ByVal SourceAsmDocInput As Inventor.AssemblyDocument, ByVal multipleInput As Boolean,
                                             ByVal ScreenLeftInput As Integer, ByVal ScreenTopInput As Integer,
                                             ByVal titleInput As String, ByVal icopycommand As Base.CustomCommand)

        ThisApplication = App
        DictCopyReuse = DictCopyReuseInput
        GA = GAInput
        SourceAsmFilename = SourceAsmFileNameInput
        SourceAsmDoc = SourceAsmDocInput
        ScreenLeft = ScreenLeftInput
        ScreenTop = ScreenTopInput
        Me.title = titleInput
        sendercommand = icopycommand
        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    Private Sub ReuseReplaceForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Initialized = False

        Dim oDoc As AssemblyDocument = ThisApplication.ActiveEditDocument
        Dim oDef As AssemblyComponentDefinition = oDoc.ComponentDefinition

        Dim part As Drawing.Icon = Nothing
        Dim copy As Drawing.Icon = My.Resources.CopyIcon

        ' First pass collects every file referenced by any part, so the second pass can tell which
        ' parts are derived into others. Only the keys matter; the Byte value is ignored.
        Dim LinkedOrDerivedParts As New Dictionary(Of String, Byte)
        For Each Doc As Object In oDoc.AllReferencedDocuments
            If Doc.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
                Dim ReferencedDescs As Inventor.FileDescriptorsEnumerator = Doc.File.ReferencedFileDescriptors
                If ReferencedDescs.Count > 0 Then
                    For Each oDesc In ReferencedDescs
                        Dim key As String = oDesc.FullFileName
                        If LinkedOrDerivedParts.ContainsKey(key) = False Then LinkedOrDerivedParts.Add(key, 0)
                    Next
                End If
            End If
        Next

        For Each Doc As Object In oDoc.AllReferencedDocuments

            If Doc.DocumentType = DocumentTypeEnum.kPartDocumentObject Then

                part = My.Resources.PartIcon

                Dim FullFileName As String = Doc.FullFileName

                Dim filename As String = System.IO.Path.GetFileNameWithoutExtension(FullFileName)

                ' Column order matters: the click handler reads the full path from index 3 and
                ' swaps the action icon at index 1.
                DGV.Rows.Add(part.ToBitmap(), copy.ToBitmap(), filename, FullFileName)

                ' A part with any referenced file descriptor derives from another file.
                Dim derived As Boolean = CType(Doc.File.ReferencedFileDescriptors, Inventor.FileDescriptorsEnumerator).Count > 0
                If derived Then
                    For Each Cel As DataGridViewCell In DGV.Rows(DGV.Rows.Count - 1).Cells
                        ' ControlLight is the lock marker: the click handler checks it on the
                        ' action cell and ignores clicks on shaded rows.
                        Cel.Style.BackColor = SystemColors.ControlLight
                        Cel.ToolTipText = "This part must be independently copied, as it contains a derived reference to at least one other part"
                    Next
                End If

                ' When a part is both derived and derived into another, this tooltip replaces the
                ' previous one.
                Dim LinkedOrDerived As Boolean = LinkedOrDerivedParts.ContainsKey(FullFileName)
                If LinkedOrDerived Then
                    For Each Cel As DataGridViewCell In DGV.Rows(DGV.Rows.Count - 1).Cells
                        Cel.Style.BackColor = SystemColors.ControlLight
                        Cel.ToolTipText = "This part must be independently copied, as it is linked (derived) into at least one other part"
                    Next
                End If

                ' Every part starts as Copy, matching the copy icon placed in its row.
                DictCopyReuse.Add(FullFileName, "Copy")

            ElseIf Doc.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then

            End If

        Next

        Initialized = True

        ' Offsets the form 5 pixels right of and below the position passed in by the caller.
        Me.Left = ScreenLeft + 5
        Me.Top = ScreenTop + 5

    End Sub

    Private Sub DGV_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellClick

        Dim reuse As Drawing.Icon = My.Resources.ReuseIcon
        Dim copy As Drawing.Icon = My.Resources.CopyIcon

        ' Header clicks arrive with row index -1 and have no file behind them.
        If e.RowIndex < 0 Then Exit Sub
        Dim cellFileName = CType(DGV.Rows(e.RowIndex).Cells(3).Value, String)
        Dim cell As DataGridViewImageCell = DGV.Rows(e.RowIndex).Cells(1)
        If cell.Style.BackColor = SystemColors.ControlLight Then Exit Sub
        ' Flips the state and its icon together. For example, a row at Copy becomes Reuse with the
        ' reuse icon, and a second click restores Copy.
        If DictCopyReuse(cellFileName) = "Reuse" Then
            cell.Value = copy.ToBitmap()
            DictCopyReuse(cellFileName) = "Copy"
        Else
            cell.Value = reuse.ToBitmap()
            DictCopyReuse(cellFileName) = "Reuse"
        End If

    End Sub

    ''' <summary>
    ''' Toggles paired image indexes 0/1 and 2/3. Moving to the odd index returns "Reuse" and moving
    ''' back returns "Copy". Any other index leaves the node unchanged and returns Nothing.
    ''' </summary>
    Function SwitchIcon(ByVal TVNode As TreeNode) As String
        Select Case TVNode.ImageIndex
            Case 0
                TVNode.ImageIndex = 1
                TVNode.SelectedImageIndex = 1
                Return "Reuse"
            Case 1
                TVNode.ImageIndex = 0
                TVNode.SelectedImageIndex = 0
                Return "Copy"
            Case 2
                TVNode.ImageIndex = 3
                TVNode.SelectedImageIndex = 3
                Return "Reuse"
            Case 3
                TVNode.ImageIndex = 2
                TVNode.SelectedImageIndex = 2
                Return "Copy"
        End Select
        Return Nothing
    End Function

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        Me.Close()
        ' Disposes right after closing, so the form instance cannot be shown again.
        Me.Dispose()
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click
        Try
            sendercommand.Showhelp()
        Catch
            MsgBox("Failed to locate the PDF help file." & vbLf, , title)
        End Try
    End Sub
End Class
