Imports Inventor

''' <summary>
''' Exports the active assembly's BOM to Excel: opens the options form, whose Export hands the
''' choices to ProgressForm.
''' </summary>
Public Class ExportBOMCommand
    Inherits Base.CustomCommand

    ''' <summary>The add-in's folder (set by the add-in), where the default BOM customization file bomexport.xml is looked for.</summary>
    Public AddinLocation As String

    Private regSection As String = "ExportBOM"

    Public Sub New(ByVal cmdClientID As String, ByVal appLevel As Integer, ByVal inventorApp As Inventor.Application, ByVal regPrefix As String)
        cmdStdIcon = My.Resources.ButtonExportBOMSmall
        cmdLargeIcon = My.Resources.ButtonExportBOMLarge

        helpbookmark = "Export BOM Help"

        CreateButton(1, appLevel, inventorApp, cmdDisplayName, cmdInternalName, CommandTypesEnum.kFileOperationsCmdType, cmdClientID, cmdDescription, cmdTooltip, cmdStdIcon, cmdLargeIcon, ButtonDisplayEnum.kAlwaysDisplayText, False)

        regArea = regPrefix & regSection

    End Sub

    Protected Overrides Sub ButtonDefinition_OnExecute(Context As NameValueMap)
        If Level() Then
            If m_commandIsRunning = True Then
                StopCommand()
            End If
            ExecuteCommand()
        End If
    End Sub

    Public Overrides Sub ExecuteCommand()

        ' The options form reads the active edit document as an assembly.
        Dim oDoc As Object = m_application.ActiveEditDocument
        If oDoc Is Nothing OrElse oDoc.DocumentType <> DocumentTypeEnum.kAssemblyDocumentObject Then
            MsgBox("Please open an assembly to export its BOM.", vbInformation, cmdDisplayName)
            Exit Sub
        End If

        Try
            Using oForm As New ExportBOMOptions(m_application, cmdDisplayName, regArea, Me)
                oForm.ShowDialog()
            End Using
        Catch ex As Exception
            MsgBox("Unexpected error. Please check your inputs and contact developer if necessary." & vbLf & vbLf & "Error message:" & vbLf & vbLf & If(ex.InnerException IsNot Nothing, ex.InnerException.ToString, ex.ToString), MsgBoxStyle.Exclamation, cmdDisplayName)
        End Try

    End Sub

End Class
