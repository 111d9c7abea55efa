' Steps the end-of-part marker of the active part back and forth through its feature list, so the
' part can be replayed one feature at a time. The rewind, previous, next and end buttons each find
' the document to act on through GetRealActiveDoc and pass it to SetdocEOP with the matching EOP
' value. The button handlers swallow any exception, while SetdocEOP reports its own errors in a
' message box. The window position is saved in the current user's registry under RegPrefix plus
' Part\Replay. It is read on Load and written on Closed.
Imports Microsoft.Win32
Imports Fenravia.Common.NetUtils

Friend Class ReplayPartForm
    Inherits System.Windows.Forms.Form
    Private oapp As Inventor.Application

    Private ReadOnly RegPrefix As String

    ''' <summary>
    ''' RegPrefix is ReadOnly, so it can only be set here. It must be set before Load runs, because
    ''' Load builds the registry key from it.
    ''' </summary>
    Public Sub New(ByRef m_oapp As Inventor.Application, regarea As String)
        MyBase.New()
        oapp = m_oapp
        RegPrefix = regarea
        InitializeComponent()
    End Sub

    Private Sub CmdEnd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdEnd.Click
        ' Stops the button from drawing itself as the form's default button after it is clicked.
        CmdEnd.NotifyDefault(False)
        Try
            Dim Doc As Inventor.Document = Nothing
            Doc = Fenravia.Common.InventorUtils.CommonInventor.GetRealActiveDoc(oapp, oapp.ActiveDocument)
            ' Any failure, such as having no active document, is ignored without a message.
            SetdocEOP(Doc, EOP.endEOP)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CmdNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdNext.Click
        CmdNext.NotifyDefault(False)
        Try
            Dim Doc As Inventor.Document = Nothing
            Doc = Fenravia.Common.InventorUtils.CommonInventor.GetRealActiveDoc(oapp, oapp.ActiveDocument)
            SetdocEOP(Doc, EOP.nextEOP)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CmdPrevious_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdPrevious.Click
        CmdPrevious.NotifyDefault(False)
        Try
            Dim Doc As Inventor.Document = Nothing
            Doc = Fenravia.Common.InventorUtils.CommonInventor.GetRealActiveDoc(oapp, oapp.ActiveDocument)
            SetdocEOP(Doc, EOP.previousEOP)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub CmdRewind_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdRewind.Click
        CmdRewind.NotifyDefault(False)
        Try
            Dim Doc As Inventor.Document = Nothing
            Doc = Fenravia.Common.InventorUtils.CommonInventor.GetRealActiveDoc(oapp, oapp.ActiveDocument)
            SetdocEOP(Doc, EOP.beginEOP)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub FrmReplay_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' If no value is stored, Top and Left both fall back to 200. Load reads from the same key
        ' that Closed writes, so the window reopens where it was last closed.
        Top = CInt(RegistryUtils.ReadRegistry(RegPrefix + "\\Part\\Replay", "Top", 200, RegistryHive.CurrentUser))
        Left = CInt(RegistryUtils.ReadRegistry(RegPrefix + "\\Part\\Replay", "Left", 200, RegistryHive.CurrentUser))
        Me.HelpButton = True
        Me.Text = "Replay Part"
    End Sub

    Private Sub FrmReplay_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
        RegistryUtils.WriteRegistry(RegPrefix + "\\Part\\Replay", "Top", Top, RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(RegPrefix + "\\Part\\Replay", "Left", Left, RegistryHive.CurrentUser)
    End Sub
    ''' <summary>
    ''' The numbers only name the four moves. SetdocEOP compares against the members, not the
    ''' numbers.
    ''' </summary>
    Public Enum EOP
        beginEOP = 0
        previousEOP = 1
        nextEOP = 2
        endEOP = 3
    End Enum
    ''' <summary>
    ''' Does work only for part documents that have at least one feature. Other document types, and
    ''' parts with no features, are left untouched. The code treats a feature's Suppressed flag as
    ''' marking it as lying past the replay point.
    ''' </summary>
    Public Sub SetdocEOP(ByRef odoc As Inventor.Document, ByVal EOPMove As EOP)
        Dim i As Integer
        Try
            If odoc.DocumentType = Inventor.DocumentTypeEnum.kPartDocumentObject Then
                Dim oPartDoc As Inventor.PartDocument
                oPartDoc = odoc
                Dim oPartCompDef As Inventor.PartComponentDefinition
                oPartCompDef = oPartDoc.ComponentDefinition
                If oPartCompDef.Features.Count > 0 Then
                    Select Case EOPMove
                        Case EOP.beginEOP
                            ' Moves the marker to the top and then suppresses every feature, so
                            ' that the next and end moves start from a fully suppressed list.
                            oPartCompDef.SetEndOfPartToTopOrBottom(True)
                            For i = 1 To oPartCompDef.Features.Count
                                oPartCompDef.Features.Item(i).Suppressed = True
                            Next
                        Case EOP.endEOP
                            ' Example with five features where 4 and 5 are suppressed: the marker
                            ' is anchored at feature 4, features 4 and 5 are unsuppressed, and
                            ' then the marker goes to the bottom.
                            Dim IsEndCorrect As Boolean = False
                            For i = 1 To oPartCompDef.Features.Count
                                If oPartCompDef.Features.Item(i).Suppressed Then
                                    If Not IsEndCorrect Then
                                        oPartCompDef.Features.Item(i).SetEndOfPart(True)
                                        IsEndCorrect = True
                                    End If
                                    oPartCompDef.Features.Item(i).Suppressed = False
                                End If
                            Next
                            oPartCompDef.SetEndOfPartToTopOrBottom(False)
                        Case EOP.nextEOP
                            ' Unsuppresses only the first suppressed feature from the top and sets
                            ' the marker at it. Example: if 1 and 2 are active and 3 to 5 are
                            ' suppressed, only feature 3 changes. If nothing is suppressed,
                            ' nothing happens.
                            For i = 1 To oPartCompDef.Features.Count
                                If oPartCompDef.Features.Item(i).Suppressed Then
                                    oPartCompDef.Features.Item(i).Suppressed = False
                                    oPartCompDef.Features.Item(i).SetEndOfPart(False)
                                    Exit For
                                End If
                            Next
                        Case EOP.previousEOP
                            ' Scans from the last feature upward, so the feature that changes is
                            ' the last unsuppressed one. Example: if 1 to 3 are active, feature 3
                            ' is suppressed. If every feature is already suppressed, nothing
                            ' happens.
                            For i = oPartCompDef.Features.Count To 1 Step -1
                                If oPartCompDef.Features.Item(i).Suppressed = False Then

                                    oPartCompDef.Features.Item(i).SetEndOfPart(True)


                                    oPartCompDef.Features.Item(i).Suppressed = True
                                    Exit For
                                End If
                            Next
                    End Select
                End If
                oPartCompDef = Nothing
            End If


        Catch ex As Exception
            ' Errors from the feature API are shown to the user instead of being passed on to the
            ' button handler.
            MsgBox(ex.Message)
        Finally
            i = 0
        End Try
    End Sub

    Private Sub FrmReplay_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        ' Opens the help file set on HelpProvider1 at the "Replay Part" keyword.
        Help.ShowHelp(Me, HelpProvider1.HelpNamespace, HelpNavigator.KeywordIndex, "Replay Part")
    End Sub


    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        ' Closing the form raises Closed, which saves the window position.
        Me.Close()
    End Sub


    Private Sub FrmReplay_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        Dim a = e.KeyChar
    End Sub
End Class
