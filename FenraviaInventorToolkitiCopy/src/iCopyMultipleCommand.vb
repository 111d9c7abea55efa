' Adds a ribbon button that runs an ICopy copy-design operation. It passes along the registry path
' given to the constructor, and the button stays disabled while the copy runs.
Imports Inventor

Public Class iCopyMultipleCommand
    Inherits Base.CustomCommand

    Public Sub New(ByVal cmdClientID As String, ByVal appLevel As Integer, ByVal inventorApp As Inventor.Application, ByVal regPath As String)
        cmdStdIcon = My.Resources.ButtoniCopyMultipleSmall
        cmdLargeIcon = My.Resources.ButtoniCopyMultipleLarge

        helpbookmark = "Fenravia iCopy Help"

        CreateButton(1, appLevel, inventorApp, cmdDisplayName, cmdInternalName, CommandTypesEnum.kShapeEditCmdType, cmdClientID, cmdDescription, cmdTooltip, cmdStdIcon, cmdLargeIcon, ButtonDisplayEnum.kAlwaysDisplayText, False)
        ' Stored after CreateButton and read by ExecuteCommand when it builds the ICopy.
        regArea = regPath
    End Sub

    Protected Overrides Sub ButtonDefinition_OnExecute(Context As NameValueMap)
        If Level() Then
            If m_commandIsRunning = True Then
                StopCommand()
            End If
            ExecuteCommand()
        End If
    End Sub

    ' EXECUTE COMMAND
    Public Overrides Sub ExecuteCommand()
        ' Disabling the button blocks a second click while CopyDesign runs.
        ButtonDefinition.Enabled = False
        Try

            Dim MyCopy As New ICopy(m_application, True, regArea, Me)
            MyCopy.CopyDesign()

        Catch ex As Exception
            ' Only the message is shown here, not the full exception text.
            MsgBox("Unexpected error. Please check your inputs." & vbLf & vbLf & "Error message:" & vbLf & vbLf & ex.Message.ToString, MsgBoxStyle.Exclamation, Title:="Fenravia iCopy")
            Return

        Finally
            ' Runs after the Return in Catch too, so the button is re-enabled even after an error.
            ButtonDefinition.Enabled = True
        End Try
    End Sub


End Class
