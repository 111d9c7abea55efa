' Adds a button to Inventor that, when it is clicked, runs a design copy through ICopy, using the
' registry path passed to the constructor. The button is disabled during the copy, and any
' exception is shown to the user in a message box.
Imports Inventor
Imports Fenravia.InventorToolkit.Base

Public Class iCopySingleCommand

    Inherits CustomCommand

    Public Sub New(ByVal cmdClientID As String,
              ByVal appLevel As Integer,
                   ByVal inventorApp As Inventor.Application,
              ByVal regPath As String)

        MyBase.New()

        ' The icons are assigned before CreateButton because they are passed to it as arguments.
        cmdStdIcon = My.Resources.ButtoniCopySingleSmall
        cmdLargeIcon = My.Resources.ButtoniCopySingleLarge
        helpbookmark = "Fenravia iCopy Help"

        CreateButton(1, appLevel, inventorApp, cmdDisplayName, cmdInternalName, CommandTypesEnum.kShapeEditCmdType, cmdClientID, cmdDescription, cmdTooltip, cmdStdIcon, cmdLargeIcon, ButtonDisplayEnum.kAlwaysDisplayText, False)

        regArea = regPath

    End Sub

    Protected Overrides Sub ButtonDefinition_OnExecute(ByVal context As Inventor.NameValueMap)

        If Level() Then
            ' A command still marked as running is stopped before a new run starts.
            If m_commandIsRunning Then
                StopCommand()
            End If

            ExecuteCommand()
        End If

    End Sub

    Public Overrides Sub ExecuteCommand()

        ButtonDefinition.Enabled = False

        Try

            Dim MyCopy As New ICopy(m_application, False, regArea, Me)
            MyCopy.CopyDesign()


        Catch ex As Exception

            MsgBox("Unexpected error. Please check your inputs." & vbLf & vbLf & "Error message:" & vbLf & vbLf & ex.Message, MsgBoxStyle.Exclamation, "Fenravia iCopy")

        Finally

            ' Because this is in Finally, the button is re-enabled whether CopyDesign succeeds or
            ' throws.
            ButtonDefinition.Enabled = True

        End Try


    End Sub


End Class
