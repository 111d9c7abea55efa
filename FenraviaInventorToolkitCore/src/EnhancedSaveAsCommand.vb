' Runs the shared Save As routine from MCFileFunctions on the real active document, passing along
' the registry prefix given to the constructor. The command refuses to run for a document that has
' never been saved.
Imports System.Windows.Forms
Imports Fenravia.Common.InventorUtils
Imports Fenravia.InventorToolkit.Base
Imports Inventor

#Region " Enhanced Save As Command Class "

Public Class EnhancedSaveAsCommand
    Inherits CustomCommand

    'FOR MS REGISTRY
    Private regPrefix As String

#Region " Sub New() "
    Public Sub New(ByVal cmdClientID As String,
                   ByVal appLevel As Integer,
                   ByVal inventorApp As Inventor.Application,
                   ByVal regArea As String)

        Me.cmdStdIcon = My.Resources.ButtonEnhancedSaveAsSmall
        Me.cmdLargeIcon = My.Resources.ButtonEnhancedSaveAsLarge
        Me.helpbookmark = "Enhanced Save-As Help"
        ' regArea is kept only to be passed through to MCFileFunctions.SaveAs on each run.
        regPrefix = regArea

        CreateButton(1, appLevel, inventorApp, cmdDisplayName, cmdInternalName, CommandTypesEnum.kFileOperationsCmdType, cmdClientID, cmdDescription, cmdTooltip, cmdStdIcon, cmdLargeIcon, ButtonDisplayEnum.kAlwaysDisplayText, False)

    End Sub
#End Region

#Region " OnExecute() "
    Protected Overrides Sub ButtonDefinition_OnExecute(
        ByVal context As NameValueMap)

        If Level() Then
            If m_commandIsRunning Then StopCommand()
            ExecuteCommand()
        End If
    End Sub
#End Region

#Region " ExecuteCommand "

    Public Overrides Sub ExecuteCommand()
        If m_application.Documents.Count > 0 Then
            ' A FileSaveCounter of 0 means the active edit document has never been saved, so the
            ' command stops before SaveAs. With no documents open, the command does nothing.
            If m_application.ActiveEditDocument.FileSaveCounter = 0 Then
                MsgBox("You must save the active document before continuing.", , cmdDisplayName)
                Exit Sub
            End If

            ' GetRealActiveDoc receives the active document, which can differ from the active edit
            ' document checked above.
            MCFileFunctions.SaveAs(m_application, CommonInventor.GetRealActiveDoc(m_application, m_application.ActiveDocument), regPrefix)
        End If
    End Sub


#End Region

End Class

#End Region
