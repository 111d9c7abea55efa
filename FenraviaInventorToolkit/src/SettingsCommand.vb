Imports Inventor
Imports Fenravia.InventorToolkit.Base

''' <summary>
''' The toolkit's settings: a dialog with one tab per option panel that the parts offer. On OK each
''' panel's own "_Set" method (e.g. AssemblyOptions_Set) stores what it shows.
''' </summary>
Public Class SettingsCommand
    Inherits CustomCommand

    ''' <summary>
    ''' Title and panel factory per tab, in the order AddPanel was called, which is also the tab
    ''' order; nothing stops two entries having the same title.
    ''' </summary>
    Private ReadOnly m_panels As New List(Of KeyValuePair(Of String, Func(Of System.Windows.Forms.Control)))

    Public Sub New(ByVal cmdClientID As String, ByVal appLevel As Integer, ByVal inventorApp As Inventor.Application)
        cmdDisplayName = "Toolkit Settings"
        ' Level 0 makes Level() true whenever the add-in's level is 0 or more, so the button
        ' always opens the dialog at AppLevel 2; cmdInternalName was already set from the class's
        ' full name by the base constructor.
        CreateButton(0, appLevel, inventorApp, cmdDisplayName, cmdInternalName, CommandTypesEnum.kQueryOnlyCmdType, cmdClientID,
                     "Settings of the toolkit's commands", "Settings of the toolkit's commands", cmdStdIcon, cmdLargeIcon,
                     ButtonDisplayEnum.kAlwaysDisplayText, False)
    End Sub

    ''' <summary>Adds a tab; the panel is made anew each time the dialog opens, so it shows the stored settings.</summary>
    Public Sub AddPanel(ByVal title As String, ByVal createPanel As Func(Of System.Windows.Forms.Control))
        m_panels.Add(New KeyValuePair(Of String, Func(Of System.Windows.Forms.Control))(title, createPanel))
    End Sub

    Public Overrides Sub ExecuteCommand()
        Using form As New System.Windows.Forms.Form With {.Text = cmdDisplayName, .Width = 720, .Height = 560}
            Dim tabs As New System.Windows.Forms.TabControl With {.Dock = System.Windows.Forms.DockStyle.Fill}
            Dim panels As New List(Of System.Windows.Forms.Control)
            For Each entry In m_panels
                ' Each opening calls every factory again, so a panel reads the stored settings
                ' afresh and edits left in a cancelled dialog are gone.
                Dim panel As System.Windows.Forms.Control = entry.Value.Invoke()
                Dim page As New System.Windows.Forms.TabPage(entry.Key) With {.AutoScroll = True}
                page.Controls.Add(panel)
                tabs.TabPages.Add(page)
                panels.Add(panel)
            Next
            Dim okButton As New System.Windows.Forms.Button With {.Text = "OK", .DialogResult = System.Windows.Forms.DialogResult.OK}
            Dim cancelButton As New System.Windows.Forms.Button With {.Text = "Cancel", .DialogResult = System.Windows.Forms.DialogResult.Cancel}
            Dim buttons As New System.Windows.Forms.FlowLayoutPanel With {.Dock = System.Windows.Forms.DockStyle.Bottom, .Height = 36,
                                                                        .FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft}
            ' With right-to-left flow the first control added sits at the right edge, so Cancel is
            ' rightmost and OK is to its left.
            buttons.Controls.AddRange({cancelButton, okButton})
            ' The Fill control goes in before the bottom strip: WinForms docks the later-added
            ' strip first, so the tabs take only the space above it.
            form.Controls.Add(tabs)
            form.Controls.Add(buttons)
            form.AcceptButton = okButton
            form.CancelButton = cancelButton
            ' Only OK stores anything; Cancel, Escape or closing the window discard what the
            ' panels show.
            If form.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                For Each panel In panels
                    ' GetMethod with just a name finds only public members and matches case, so a
                    ' panel of type ExtentsOptions needs a public ExtentsOptions_Set that takes no
                    ' arguments, since Invoke passes Nothing; a panel without one shows its tab
                    ' but never stores.
                    Dim setMethod = panel.GetType().GetMethod(panel.GetType().Name & "_Set")
                    If setMethod IsNot Nothing Then setMethod.Invoke(panel, Nothing)
                Next
            End If
        End Using
    End Sub

End Class
