' Resets the display name of the active part document. ExecuteCommand resolves the document
' through CommonInventor.GetRealActiveDoc and acts only when it is a part, so other document types
' are left untouched without any message. ResetDisplayName writes an empty display name when the
' part has a file name, and otherwise asks the user to save the part first.
Imports System
Imports Inventor
Imports System.Windows.Forms
Imports Fenravia.InventorToolkit.Base
Imports Fenravia.Common.InventorUtils

Public Class ResetDisplayNameCommand
    Inherits CustomCommand

    Public Sub New(cmdClientID As String, appLevel As Integer, inventorApp As Inventor.Application)
        MyBase.New()

        'standard parameters
        cmdStdIcon = My.Resources.ButtonResetNameSmall
        cmdLargeIcon = My.Resources.ButtonResetNameLarge

        MyBase.CreateButton(1, appLevel, inventorApp,
                            cmdDisplayName, cmdInternalName, CommandTypesEnum.kNonShapeEditCmdType, cmdClientID,
                            cmdDescription, cmdTooltip, cmdStdIcon, cmdLargeIcon,
                            ButtonDisplayEnum.kAlwaysDisplayText, False)
    End Sub

    Protected Overrides Sub ButtonDefinition_OnExecute(Context As NameValueMap)
        If Level() Then
            If m_commandIsRunning Then
                StopCommand()
            End If
            ExecuteCommand()
        End If
    End Sub

    Public Overrides Sub ExecuteCommand()

        Dim currentDoc As Document = CommonInventor.GetRealActiveDoc(m_application, m_application.ActiveDocument)
        ' Assemblies, drawings and other non-part documents are ignored silently.
        If currentDoc.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
            Dim activeDoc As PartDocument = CType(currentDoc, PartDocument)
            ResetDisplayName(activeDoc)
            currentDoc = CType(activeDoc, Document)
        End If

    End Sub



    Private Sub ResetDisplayName(ByRef odoc As PartDocument)
        Try
            ' An empty FullFileName means the part has never been saved.
            If Not (odoc.FullFileName = "") Then
                odoc.DisplayName = ""
            Else
                MsgBox("File Must Be Saved Before Running This Command", MsgBoxStyle.Information, cmdDisplayName)
            End If

        Catch ex As Exception

        End Try
    End Sub

End Class
