Imports Inventor
Imports Fenravia.InventorToolkit.Base

''' <summary>
''' Ribbon command that re-applies the stored rule of every managed view representation of the
''' active assembly.
''' </summary>
Public Class QuickUpdateCommand
    Inherits CustomCommand

    ''' <summary>
    ''' Used only to build the key handed to QuickUpdate.
    ''' </summary>
    Private ReadOnly regPrefix As String

    Public Sub New(ByVal cmdClientID As String, ByVal appLevel As Integer, ByVal inventorApp As Inventor.Application, ByVal regPrefixInput As String)
        regPrefix = regPrefixInput
        cmdStdIcon = My.Resources.ButtonQuickUpdateSmall
        cmdLargeIcon = My.Resources.ButtonQuickUpdateLarge
        ' The icons come before CreateButton, which takes them as arguments.
        CreateButton(1, appLevel, inventorApp, cmdDisplayName, cmdInternalName, CommandTypesEnum.kShapeEditCmdType, cmdClientID, "Update every managed view representation of the assembly...", "Update every managed view representation of the assembly...", cmdStdIcon, cmdLargeIcon, ButtonDisplayEnum.kDisplayTextInLearningMode, False)
    End Sub

    Overrides Sub ExecuteCommand()
        ' The test uses ActiveEditDocument, so the command is refused while a part inside the
        ' assembly is being edited in place; the message title is the manage form's.
        If Not TypeOf m_application.ActiveEditDocument Is AssemblyDocument Then
            MsgBox("The assembly file must be active to use this command", MsgBoxStyle.OkOnly, ViewRepsManageForm.Title)
            Exit Sub
        End If
        ' "ManageViewReps" is appended directly with no separator, so any separator needed must
        ' already end regPrefix; the update then runs here with no form shown.
        Dim q As New QuickUpdate(m_application, regPrefix & "ManageViewReps")
        q.Update()
    End Sub

End Class
