' Dialog for editing a property-definition dataset. It merges the command's PropertySet into its
' own Xmldataset and lets the user edit lists and a properties grid ordered by a proporder column.
' On OK or Apply it writes that dataset back to the command, and Apply also runs SetProperties on
' the active document. On load the grid's proporder values are renumbered to 0..n-1, and a
' right-click on a row header records the row in datatcontextrow for the Move Up, Move Down,
' Delete and Clone menu handlers. Window size is kept in the current user's registry between
' sessions.
Imports System.Data.OleDb
Imports System.ComponentModel
Imports Inventor
Imports Fenravia.Common.InventorUtils
Imports Fenravia.Common.NetUtils.RegistryUtils
Public Class FrmMCEditPropertyDef
    Dim oapp As Inventor.Application
    ''' <summary>
    ''' Row last right-clicked on its header; set in DataGridProperties_MouseDown and read by all
    ''' four context-menu handlers, which assume such a click came first.
    ''' </summary>
    Dim datatcontextrow As DataGridViewRow
    Private ReadOnly RegPrefix As String

    Friend Sub New(appxmlfilepath As String, sRegPrefix As String, ByRef invapp As Inventor.Application, ByRef mcSetProperties As SetPropertiesCommand)

        ' This call is required by the Windows Form Designer.
        Try
            InitializeComponent()
            RegPrefix = sRegPrefix

            oapp = invapp
            oSetproperties = mcSetProperties
            ' Reads back the size CmdOKApply_Click writes under the same key and value names; the
            ' designer size is passed as the third argument.
            Me.Height = ReadRegistry(RegPrefix & "\\SetProperties", "ConfigHeight", Me.Height, Microsoft.Win32.RegistryHive.CurrentUser)
            Me.Width = ReadRegistry(RegPrefix & "\\SetProperties", "ConfigWidth", Me.Width, Microsoft.Win32.RegistryHive.CurrentUser)
            Me.CenterToParent()
            Me.WindowState = FormWindowState.Normal


            Try
                ' A failed merge is ignored, so the dialog still opens with whatever the dataset
                ' holds.
                Me.Xmldataset.Merge(oSetproperties.PropertySet)
            Catch ex As Exception
            End Try

            ' Mono binds the grids only when the form's BindingContext is first asked for, which inside
            ' Sort changes the rows it is going through: give the form its context first.
            Me.BindingContext = New BindingContext()
            ' Sorting by proporder makes row index order follow the order numbers that Swaprows
            ' and the move menu rely on.
            Me.DataGridProperties.Sort(Me.DataGridProperties.Columns("proporder"), ListSortDirection.Ascending)

            Setupform()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub 'New

    Private Sub Setupform()
        Try
            Me.Text = "Edit Property Definitions"
            CmdOK.Text = "&OK"
            CmdCancel.Text = "&Cancel"
            ' Only the caption depends on open documents; CmdOKApply_Click checks ActiveDocument
            ' separately before applying.
            If (oapp.Documents.Count) > 0 Then
                CmdApply.Text = "&Apply/Preview"
            Else
                CmdApply.Text = "&Apply"
            End If

            Setupliststab()
            Setuptabstab()
            Setuppropertiestab()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Setupliststab()
        Try
            Label1.Text = "List Name"
            CmdAddList.Text = "Add New List"
            CmdRemoveList.Text = "Remove List"
            ChkFriendlyNameList.Text = "Friendly Labels list"
            ChkAppendable.Text = "Appendable list"
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Setuptabstab()
        Try
            Me.TabDataGrid.CaptionText = "Tab Names"
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Setuppropertiestab()

    End Sub
    Private Sub FrmMCEditPropertyDef_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim p As Integer

        Try
            ' Rows.Count - 2 is the last data row, since the final row is the new-row placeholder;
            ' no data rows or a non-numeric order throws here and the whole renumbering is
            ' skipped.
            p = DataGridProperties.Rows(DataGridProperties.Rows.Count - 2).Cells("proporder").Value 'get first row proporder
            ' Walking upward, each row gets one less than the row below it, raised to its own
            ' index if that is larger, so values strictly increase down the grid. Example: three
            ' rows whose last holds 7 get 5, 6, 7; if the last holds 1 they get 0, 1, 2.
            For i As Integer = DataGridProperties.Rows.Count - 2 To 0 Step -1
                Dim dgr As DataGridViewRow = DataGridProperties.Rows(i)
                If i > p Then p = i
                dgr.Cells("proporder").Value = p
                p = p - 1
            Next

            ' The values just assigned already increase in row order, so this sort leaves the rows
            ' in place before they are renumbered.
            DataGridProperties.Sort(DataGridProperties.Columns("proporder"), ListSortDirection.Ascending)


            ' After sorting, renumber to a contiguous 0..n-1 so Swaprows can rely on it.
            For i As Integer = 0 To DataGridProperties.Rows.Count - 2
                DataGridProperties.Rows(i).Cells("proporder").Value() = i

            Next

            DataGridProperties.Refresh()


        Catch ex As Exception
        End Try
    End Sub
    Private Sub FrmMCOptions_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        CmdHelp.PerformClick()
    End Sub
    Private Sub CmdOKApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdOK.Click, CmdApply.Click
        Try
            ' Both buttons store the window size that the constructor restores.
            WriteRegistry(RegPrefix & "\\SetProperties", "ConfigHeight", Height, Microsoft.Win32.RegistryHive.CurrentUser)
            WriteRegistry(RegPrefix & "\\SetProperties", "ConfigWidth", Width, Microsoft.Win32.RegistryHive.CurrentUser)

            oSetproperties.PropertySet = Xmldataset
            ' Late-bound name check: OK only stores the dataset, while Apply also pushes it to the
            ' active document when one exists.
            If sender.name = "CmdApply" Then
                If Not (oapp.ActiveDocument Is Nothing) Then oSetproperties.SetProperties(oapp.ActiveDocument, False, False, True)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub CmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdHelp.Click
        oSetproperties.Showhelp()
    End Sub

    Private Sub CmdAddList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAddList.Click
        Dim listname As String = InputBox("Enter New List Name", "Enter New List Name")
        ' InputBox returns an empty string on Cancel, so that case adds nothing.
        If Not (listname = "") Then
            Try
                ' FindByListName implies ListName is the table's key, so a duplicate name throws,
                ' is ignored, and the combo is left unchanged.
                Xmldataset.ListTables.AddListTablesRow(listname, False, True)
                CmbListNames.Text = listname
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub CmdRemoveList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRemoveList.Click
        Try
            ' An unknown name makes FindByListName return Nothing and the removal throw; the error
            ' is swallowed.
            Xmldataset.ListTables.RemoveListTablesRow(Xmldataset.ListTables.FindByListName(CmbListNames.Text))
        Catch ex As Exception
        End Try

    End Sub

    Private Sub ListsTabPage_ChangeUICues(ByVal sender As Object, ByVal e As System.Windows.Forms.UICuesEventArgs) Handles ListsTabPage.ChangeUICues

    End Sub

    ''' <summary>
    ''' Hooked to selection, text, tab clicks and the checkbox so the friendly-name column's
    ''' visibility is re-applied whenever any of them changes.
    ''' </summary>
    Private Sub CmbListNames_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbListNames.SelectedIndexChanged, CmbListNames.TextChanged, TabControl1.Click, ChkFriendlyNameList.CheckedChanged
        Try
            If (ChkFriendlyNameList.Checked) Then
                DataGridViewListEntries.Columns("FriendlyNameDataGridViewTextBoxColumn").Visible = True
            Else
                DataGridViewListEntries.Columns("FriendlyNameDataGridViewTextBoxColumn").Visible = False
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Having a handler stops the grid from showing its default error dialog for bad cell values.
    ''' </summary>
    Private Sub DataGridProperties_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DataGridProperties.DataError
    End Sub

    Private Sub DataGridProperties_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridProperties.MouseDown
        ' Only a right-click on a row header attaches the menu; any other right-click detaches it
        ' so no menu appears.
        If e.Button = MouseButtons.Right Then

            Dim cellhittest As DataGridView.HitTestInfo
            cellhittest = DataGridProperties.HitTest(e.X, e.Y)
            If cellhittest.Type = DataGridViewHitTestType.RowHeader Then

                Me.DataGridProperties.ContextMenuStrip = Me.GridContextMenu
                Dim datarow As DataGridViewRow = DataGridProperties.Rows(cellhittest.RowIndex)
                datatcontextrow = datarow
                ' Move Up is hidden for the first row and the placeholder.
                If datarow.Index = 0 Or datarow.Index = DataGridProperties.Rows.Count - 1 Then
                    GridContextMenu.Items("MoveUp").Visible = False
                Else
                    GridContextMenu.Items("MoveUp").Visible = True
                End If

                ' Count - 2 is the last data row and Count - 1 the placeholder, so neither can
                ' move down. Example: four data rows give Count 5, and index 3 shows Move Up but
                ' not Move Down.
                If datarow.Index >= DataGridProperties.Rows.Count - 2 Then
                    GridContextMenu.Items("MoveDown").Visible = False
                Else
                    GridContextMenu.Items("MoveDown").Visible = True
                End If

                If datarow.Index = DataGridProperties.Rows.Count - 1 Then
                    GridContextMenu.Items("Delete").Visible = False
                    GridContextMenu.Items("Clone").Visible = False
                Else
                    GridContextMenu.Items("Delete").Visible = True
                    GridContextMenu.Items("Clone").Visible = True
                End If

                ' The new-row placeholder gets no menu at all.
                If datarow.IsNewRow() Then
                    GridContextMenu.Visible = False
                Else
                    GridContextMenu.Visible = True
                End If


            Else
                Me.DataGridProperties.ContextMenuStrip = Nothing
            End If

        End If
    End Sub


    Private Sub GridContextMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles GridContextMenu.Opening

    End Sub

    Private Sub MoveDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveDown.Click
        ' Move Down is hidden for the last data row and the placeholder, so index + 1 is a data
        ' row.
        Swaprows(datatcontextrow, datatcontextrow.DataGridView.Rows(datatcontextrow.Index + 1))

    End Sub

    Private Sub Delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Delete.Click
        ' Removing a row from a data-bound grid deletes its record; the gap it leaves in the
        ' orders is allowed for by CloneWithValues.
        datatcontextrow.DataGridView.Rows.Remove(datatcontextrow)

    End Sub

    Private Sub Clone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Clone.Click
        CloneWithValues(datatcontextrow)

    End Sub

    Public Sub CloneWithValues(ByVal row As DataGridViewRow)
        Dim currentrow As DataRow, newrow As DataRow

        Try
            ' DataBoundItem is late-bound to its Row, so the grid must be bound to DataRowView
            ' items.
            currentrow = row.DataBoundItem.row
            newrow = currentrow.Table.NewRow()
            newrow.ItemArray = currentrow.ItemArray
            ' The clone gets one past the highest order among the data rows, so it stays unique
            ' even when deletions have left gaps. Example: orders 0, 1, 3 give the clone 4.
            Dim maxorder As Integer = -1
            For Each orderrow As DataGridViewRow In row.DataGridView.Rows
                ' The placeholder and non-numeric orders are skipped; with no data rows maxorder
                ' stays -1 and the clone gets 0.
                If Not orderrow.IsNewRow AndAlso IsNumeric(orderrow.Cells("proporder").Value) Then
                    If CInt(orderrow.Cells("proporder").Value) > maxorder Then maxorder = CInt(orderrow.Cells("proporder").Value)
                End If
            Next
            newrow.Item("proporder") = maxorder + 1
            currentrow.Table.Rows.Add(newrow)

            row.DataGridView.Refresh()
            For Each rowswap As DataGridViewRow In row.DataGridView.Rows
                rowswap.Selected = False
            Next

            ' The clone has the highest order, so under the ascending sort it lands just above the
            ' placeholder, the row selected here.
            row.DataGridView.Rows(row.DataGridView.Rows.Count - 2).Selected = True
        Catch ex As Exception
        End Try

    End Sub


    Public Sub Swaprows(ByVal datarow1 As DataGridViewRow, ByVal datarow2 As DataGridViewRow)
        Dim propvalue1 As Integer
        Dim propvalue2 As Integer
        Dim proptemp As Integer
        Dim changerow As DataGridViewRow

        Try
            propvalue1 = CInt(datarow1.Cells("proporder").Value)
            propvalue2 = CInt(datarow2.Cells("proporder").Value)
            Dim grid As DataGridView = datarow1.DataGridView

            ' The temporary order starts at 9999 and is raised past either value it collides with,
            ' so no two rows share an order mid-swap. Example: values 9999 and 10000 give 10001.
            proptemp = 9999
            While (proptemp = propvalue1 Or proptemp = propvalue2)
                proptemp = proptemp + 1
            End While

            ' Rows are looked up by value after each change instead of reusing datarow1 and
            ' datarow2, because the sorted bound grid may reorder rows as an order changes.
            ' Example: orders 3 and 4 become 9999 for the second row, then 4 for the first, then 3
            ' for the second.
            CType(datarow2.DataBoundItem.row, DataRow).Item("proporder") = proptemp
            Finddatagridviewrowwithproporder(propvalue1, grid).DataBoundItem.row("proporder") = propvalue2
            grid.Refresh()
            Finddatagridviewrowwithproporder(proptemp, grid).DataBoundItem.row("proporder") = propvalue1
            grid.Refresh()

            ' The row now holding propvalue2 is the record that started as datarow1, so the
            ' selection follows the moved row.
            changerow = Finddatagridviewrowwithproporder(propvalue2, grid)

            For Each rowswap As DataGridViewRow In grid.Rows
                rowswap.Selected = False
            Next

            changerow.Selected = True
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Linear scan returning the first row whose proporder equals the value; it relies on distinct
    ''' orders, which the load renumbering and the swap's temporary value keep.
    ''' </summary>
    Public Function Finddatagridviewrowwithproporder(ByVal proporderval As Integer, ByVal datag As DataGridView) As DataGridViewRow
        Dim rowfind As DataGridViewRow
        For Each rowfind In CType(datag.Rows(), System.Collections.IEnumerable)
            If rowfind.Cells("proporder").Value = proporderval Then
                Exit For
            End If
        Next
        Finddatagridviewrowwithproporder = rowfind

    End Function

    Private Sub MoveUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveUp.Click
        ' Move Up is hidden for index 0, so index - 1 stays in range.
        Swaprows(datatcontextrow, datatcontextrow.DataGridView.Rows(datatcontextrow.Index - 1))

    End Sub

End Class
