' Opens a ReplayPartForm for the active part. It acts only when the active environment is the part
' or sheet-metal environment, and other environments get a warning. OFrm holds the one open form:
' ExecuteCommand closes any existing form before it creates a new one, and the Closed handler
' clears the field. The registry prefix given to the constructor is passed on to every form it
' opens.
Imports System
Imports Inventor
Imports System.Windows.Forms
Imports Fenravia.InventorToolkit.Base

Public Class ReplayPartCommand
    Inherits CustomCommand

    'forms
    Private WithEvents OFrm As ReplayPartForm

    'FOR MS REGISTRY
    Dim regPrefix As String


    ''' <summary>
    ''' regArea is kept in regPrefix and passed to each ReplayPartForm.
    ''' </summary>
    Public Sub New(cmdClientID As String, appLevel As Integer, inventorApp As Inventor.Application, regArea As String)
        MyBase.New()

        'REGISTRY LOCATION
        regPrefix = regArea

        'standard parameters
        cmdStdIcon = My.Resources.ico16MCPartReplay
        cmdLargeIcon = My.Resources.ico32MCPartReplay

        MyBase.CreateButton(0, appLevel, inventorApp,
                            cmdDisplayName, cmdInternalName, CommandTypesEnum.kShapeEditCmdType, cmdClientID,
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
        Try
            'CHECK FOR PART
            If m_application.ActiveEnvironment.InternalName = "PMxPartEnvironment" Or m_application.ActiveEnvironment.InternalName = "MBxSheetMetalEnvironment" Then
                ' An existing form is closed before it is replaced, so at most one form stays
                ' open.
                If Not OFrm Is Nothing Then
                    OFrm.Close()
                End If
                OFrm = New ReplayPartForm(m_application, regPrefix) With {
                    .Visible = True,
                    .TopMost = True
                }
                OFrm.Show()
            Else
                MsgBox("ipt Only", MsgBoxStyle.Exclamation)
            End If

        Catch ex As Exception
            ' On any error the message is shown, and any form that was created is closed and the
            ' reference dropped.
            MsgBox(ex.Message)
            If Not OFrm Is Nothing Then
                OFrm.Close()
            End If
            OFrm = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Clearing the reference when the form closes means the next run does not try to close a form
    ''' that is already gone.
    ''' </summary>
    Private Sub OfrmCLose() Handles OFrm.Closed
        OFrm = Nothing
    End Sub

End Class
