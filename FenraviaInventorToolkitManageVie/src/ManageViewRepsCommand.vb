Imports Inventor
Imports Fenravia.InventorToolkit.Base

''' <summary>
''' Ribbon command that opens the Manage View Reps form (modeless) on the active assembly.
''' </summary>
Public Class ManageViewRepsCommand
    Inherits CustomCommand

    ''' <summary>
    ''' Kept for the forms this command opens; each run passes it to a new ViewRepsManageForm along
    ''' with the command itself.
    ''' </summary>
    Private ReadOnly regPrefix As String

    Public Sub New(ByVal cmdClientID As String, ByVal appLevel As Integer, ByVal inventorApp As Inventor.Application, ByVal regPrefixInput As String)
        regPrefix = regPrefixInput
        cmdStdIcon = My.Resources.ButtonManageViewRepsSmall
        cmdLargeIcon = My.Resources.ButtonManageViewRepsLarge
        ' The icons are set first because CreateButton receives them as arguments; the same text
        ' serves as both description and tooltip.
        CreateButton(1, appLevel, inventorApp, cmdDisplayName, cmdInternalName, CommandTypesEnum.kShapeEditCmdType, cmdClientID, "Create, update and view design view representations from iProperty rules and the BOM...", "Create, update and view design view representations from iProperty rules and the BOM...", cmdStdIcon, cmdLargeIcon, ButtonDisplayEnum.kDisplayTextInLearningMode, False)
    End Sub

    Overrides Sub ExecuteCommand()
        ' ActiveEditDocument is the document being edited in place, so the command refuses while a
        ' part inside an assembly is open for editing.
        If Not TypeOf m_application.ActiveEditDocument Is AssemblyDocument Then
            MsgBox("The assembly file must be active to use this command", MsgBoxStyle.OkOnly, ViewRepsManageForm.Title)
            Exit Sub
        End If
        ' Show is modeless, so ExecuteCommand returns at once and each run opens another form.
        Dim f As New ViewRepsManageForm(m_application, regPrefix, Me)
        f.Show()
    End Sub

End Class
