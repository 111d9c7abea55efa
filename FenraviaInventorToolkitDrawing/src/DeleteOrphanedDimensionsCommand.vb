' Deletes every drawing dimension on the active sheet of the active drawing whose Attached flag is
' False, as a one-shot command with no picking step. The constructor sets up the ribbon button, a
' click runs ExecuteCommand directly, and any failure is reported to the user in a message box.
Imports InvAppl = Inventor.Application
Imports Fenravia.InventorToolkit.Base
Imports Fenravia.Common.InventorUtils
Imports Inventor
Imports Fenravia.Common.NetUtils


Public Class DeleteOrphanedDimensionsCommand
    Inherits CustomCommand

#Region "command creation"
    Public Sub New(ByVal cmdClientID As String, ByVal appLevel As Int32, ByVal inventorApp As InvAppl)
        MyBase.New()
        cmdStdIcon = My.Resources.deleteOrphanedSmall
        cmdLargeIcon = My.Resources.deleteOrphanedLarge
        CreateButton(1, appLevel, inventorApp, cmdDisplayName, cmdInternalName, CommandTypesEnum.kShapeEditCmdType, cmdClientID, _
                     "Delete Orphaned Dimensions", "Delete Orphaned Dimensions", cmdStdIcon, cmdLargeIcon, _
                     ButtonDisplayEnum.kAlwaysDisplayText, False)
    End Sub


    Protected Overrides Sub ButtonDefinition_OnExecute(ByVal context As NameValueMap)
        ' Runs only when Level() returns True, and a command that is still running is stopped
        ' first so the click starts fresh.
        If Level() = True Then
            If m_commandIsRunning = True Then
                StopCommand()
            End If
            ExecuteCommand()
        End If
    End Sub


#End Region

#Region "COMMAND Functions"

    Public Overrides Sub ExecuteCommand()
        CommonInventor.GetRealActiveDoc(m_application, m_application.ActiveDocument)
        Try
            If m_application.ActiveDocument IsNot Nothing AndAlso m_application.ActiveDocument.DocumentType = DocumentTypeEnum.kDrawingDocumentObject Then
                ' The button shows as pressed only while the deletion runs, and the Finally block
                ' clears it even if an exception is raised.
                ButtonDefinition.Pressed = True
                Dim drgDoc As DrawingDocument = m_application.ActiveDocument
                ' Only the active sheet is scanned, so dimensions on other sheets are left as they
                ' are.
                For Each dim_ As DrawingDimension In drgDoc.ActiveSheet.DrawingDimensions
                    If Not dim_.Attached Then
                        dim_.Delete()
                    End If
                Next
            Else
                System.Windows.Forms.MessageBox.Show("Please open a drawing document to run this command", "Inventor Tools", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("Could not delete orphaned dimensions: " & ex.Message, "Inventor Tools", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        Finally
            ButtonDefinition.Pressed = False
        End Try
    End Sub

#End Region


End Class
