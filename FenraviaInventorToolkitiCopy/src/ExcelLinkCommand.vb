' Adds a ribbon button that opens the Excel work point link dialog. On a click it runs only when
' Level() returns True, stopping any command instance already running before showing the form
' modally.
Imports Inventor

Public Class ExcelLinkCommand
    Inherits Base.CustomCommand


    Public Sub New(ByVal cmdClientID As String, ByVal appLevel As Integer, ByVal inventorApp As Inventor.Application)
        ' Both icons must be set before CreateButton, which receives them as arguments.
        cmdStdIcon = My.Resources.ButtonExcelPointLinkSmall
        cmdLargeIcon = My.Resources.ButtonExcelPointLinkLarge

        helpbookmark = "Excel Work Point Link Tool Help"

        CreateButton(1, appLevel, inventorApp, cmdDisplayName, cmdInternalName, CommandTypesEnum.kNonShapeEditCmdType, cmdClientID, cmdDescription, cmdTooltip, cmdStdIcon, cmdLargeIcon, ButtonDisplayEnum.kAlwaysDisplayText, False)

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

        Try
            ' ShowDialog blocks until the form closes, and Using then disposes it, so each click
            ' builds a fresh form.
            Using iForm As New ExcelLinkForm(m_application, Me)
                iForm.ShowDialog()
            End Using


        Catch ex As Exception
            ' Shows the inner exception's full text when there is one, otherwise the outer
            ' exception's, and swallows the error rather than passing it back to the caller.
            MsgBox("Unexpected error. Please check your inputs and contact developer if necessary." & vbLf & vbLf & "Error message:" & vbLf & vbLf & If(ex.InnerException IsNot Nothing, ex.InnerException.ToString, ex.ToString), MsgBoxStyle.Exclamation, Title:="Fenravia Excel Work Point Link")
            Return

        Finally
        End Try
    End Sub


End Class
