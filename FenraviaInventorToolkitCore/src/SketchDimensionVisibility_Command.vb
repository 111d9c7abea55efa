Imports Inventor
Imports Fenravia.InventorToolkit.Base
Imports Fenravia.Common.NetUtils

''' <summary>
''' Turns sketch dimension display on through the shared helper. Unlike the Off command, it passes
''' the cmdDescription and cmdTooltip fields as its description and tooltip.
''' </summary>
Public Class SketchDimensionVisibilityOnCommand
    Inherits CustomCommand

    Public Sub New(ByVal cmdClientID As String,
                   ByVal appLevel As Integer,
                   ByVal inventorApp As Inventor.Application)
        ' Set Command-Specific Properties
        cmdStdIcon = My.Resources.ButtonVisibilityDimsOnSmall
        cmdLargeIcon = My.Resources.ButtonVisibilityDimsOnLarge

        ' Create Button Definition
        CreateButton(1, appLevel, inventorApp, cmdDisplayName, cmdInternalName,
                     CommandTypesEnum.kShapeEditCmdType, cmdClientID, cmdDescription, cmdTooltip,
                     cmdStdIcon, cmdLargeIcon, ButtonDisplayEnum.kDisplayTextInLearningMode, False)
    End Sub

    ' This method is used to define the behaviour the command button will exhibit when invoked.
    Protected Overrides Sub ButtonDefinition_OnExecute(Context As NameValueMap)
        ' When Level() is False the click does nothing.
        If Level() = False Then
            Exit Sub
        End If

        ' Any running instance is stopped first, so two runs never overlap.
        If m_commandIsRunning Then
            StopCommand()
        End If

        ExecuteCommand()
    End Sub

    ''' <summary>
    ''' Command Functionality Code
    ''' </summary>
    ''' <remarks>Add any additional handlers as required.</remarks>
    Public Overrides Sub ExecuteCommand()
        ' True shows the dimensions. The Off command passes False to the same helper, so a change
        ' to the helper affects both buttons.
        SketchDimensionVisibilityCommand.SketchDimensionsVisibility(m_application, True)
    End Sub

End Class

Public Class SketchDimensionVisibilityOffCommand
    Inherits CustomCommand

    Public Sub New(ByVal cmdClientID As String,
                   ByVal appLevel As Integer,
                   ByVal inventorApp As Inventor.Application)
        ' Set Command-Specific Properties
        cmdStdIcon = My.Resources.ButtonVisibilityDimsOffSmall
        cmdLargeIcon = My.Resources.ButtonVisibilityDimsOffLarge

        ' Create Button Definition
        CreateButton(1, appLevel, inventorApp, cmdDisplayName, cmdInternalName,
                     CommandTypesEnum.kShapeEditCmdType, cmdClientID,
                     "Select which 2D and 3D Sketch Dimensions to turn off in one operation...",
                     "Select which 2D and 3D Sketch Dimensions to turn off in one operation...",
                     cmdStdIcon, cmdLargeIcon, ButtonDisplayEnum.kDisplayTextInLearningMode, False)
    End Sub

    ' This method is used to define the behaviour the command button will exhibit when invoked.
    Protected Overrides Sub ButtonDefinition_OnExecute(Context As NameValueMap)
        If Level() = False Then
            Exit Sub
        End If

        If m_commandIsRunning Then
            StopCommand()
        End If

        ExecuteCommand()
    End Sub

    ''' <summary>
    ''' Command Functionality Code
    ''' </summary>
    ''' <remarks>Add any additional handlers as required.</remarks>
    Public Overrides Sub ExecuteCommand()
        ' False hides the dimensions. This is the counterpart of the On command's True.
        SketchDimensionVisibilityCommand.SketchDimensionsVisibility(m_application, False)
    End Sub

End Class
