' Builds a property-editing dialog at run time from a PropertyDef dataset, shows the current
' property values of one Inventor document, and writes edited values back. The constructor takes
' the document and the command object whose formdata supplies the tab, property and list
' definitions. Load creates one tab per tab row, adds a control for each property row flagged for
' the document's type, stacks the controls using each tab row's NextPosition, and then removes
' empty tabs. OK and Apply validate every control before anything is written. A write can also
' advance sequence defaults and append new list entries, and both changes are handed back to the
' command object. For drawings, a second button edits the referenced model's properties and then
' refreshes only the controls whose document value changed.
Option Explicit On
Imports System.Data
Imports System.Data.OleDb
Imports System.IO
Imports Inventor
Imports Fenravia.Common.InventorUtils.InventorProperty
Imports Fenravia.Common.InventorUtils.GeneralUtils
Imports Fenravia.Common.NetUtils
Imports Fenravia.Common.NetUtils.RegistryUtils
Imports System.Windows.Forms
Imports System.ComponentModel

Public Class FrmMCPropertiesDynamic
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Every GetOrSetProp and GetOrSetDateProp call in the form reads or writes this document.
    ''' </summary>
    Private odoc As Document
    Private ReadOnly RegPrefix As String
    ''' <summary>
    ''' Definitions taken from the command object's formdata. Load reads it, Incrementsequence and
    ''' Writelist change its rows, and the changed dataset is assigned back to the command object.
    ''' </summary>
    Private dataclass As PropertyDef
    ''' <summary>
    ''' While True, the Closing handler cancels every close. This is why Cancel hides the form
    ''' instead of closing it. OK resets it to False.
    ''' </summary>
    Private cancelclose As Boolean = False
    Private ReadOnly applicationfolder As String
    ''' <summary>
    ''' When True, Cancel asks for Yes/No confirmation. The value is also passed on when the model's
    ''' property dialog is opened.
    ''' </summary>
    Friend automatic As Boolean = False
    Friend preview As Boolean = False
    ''' <summary>
    ''' The numeric values must line up with MCDynamicControl.Controltype, because Load converts
    ''' between the two enums by value with CType.
    ''' </summary>
    Public Enum Controltype
        EditBox = 0
        ListBox = 1
        EditList = 2
        DatePicker = 3
        Sequence = 4
    End Enum
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Any token not listed here falls back to EditBox, including an empty or Nothing string, since
    ''' VB compares Nothing as equal to "".
    ''' </summary>
    Public Function Stringtocontroltype(controltypestr As String) As Controltype

        Select Case controltypestr
            Case "EDIT"
                Return Controltype.EditBox
            Case "EDITLIST"
                Return Controltype.EditList
            Case "DATE"
                Return Controltype.DatePicker
            Case "LIST"
                Return Controltype.ListBox
            Case "SEQUENCE"
                Return Controltype.Sequence
            Case Else
                Return Controltype.EditBox
        End Select

    End Function

    ''' <summary>
    ''' The form's size is restored from the current-user registry under RegPrefix, defaulting to
    ''' 480 high and 500 wide. OK, Cancel and the model button save it again. CenterToParent runs
    ''' after the size is set, so centring uses the restored size.
    ''' </summary>
    Friend Sub New(ByRef M_odoc As Document, sRegpRefix As String, appdir As String, ByRef oMCsetProperties As SetPropertiesCommand)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        odoc = M_odoc
        RegPrefix = sRegpRefix
        intMCsetproperties = oMCsetProperties
        dataclass = oMCsetProperties.formdata
        Height = CInt(ReadRegistry(RegPrefix, "Height", 480, Microsoft.Win32.RegistryHive.CurrentUser))
        Width = CInt(ReadRegistry(RegPrefix, "Width", 500, Microsoft.Win32.RegistryHive.CurrentUser))
        CenterToParent()
        WindowState = FormWindowState.Normal
        applicationfolder = appdir
    End Sub

#End Region


    ''' <summary>
    ''' The whole build is wrapped in a Try that discards errors. A failure here leaves the form
    ''' partly built rather than raising.
    ''' </summary>
    Private Sub FrmMCPropertiesDynamic_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim sDocumentName As String
            ' An unsaved document has an empty FullFileName, so its display name is used in the
            ' title instead.
            If odoc.FullFileName = "" Then
                sDocumentName = odoc.DisplayName
            Else
                sDocumentName = Path.GetFileName(odoc.FullFileName)
            End If

            Text = "Set Properties: " & sDocumentName

            CmdOK.Text = "OK"
            CmdApply.Text = "&Apply"
            CmdCancel.Text = "Cancel"


            'tab size
            Dim size As New Size
            ' The tab header size is scaled by the Windows scaling percentage. At 150 it becomes
            ' 90 by 30.
            size.Width = CInt(60 * GraphicUtils.GetWindowsScaling() / 100)
            size.Height = CInt(20 * GraphicUtils.GetWindowsScaling() / 100)
            TabControl1.ItemSize = size

            'add tabs
            For I = 0 To dataclass.Tab.Count - 1
                Try
                    Dim tabpage As New TabPage
                    tabpage.Name = dataclass.Tab(I).TabName
                    tabpage.Text = dataclass.Tab(I).TabName
                    With tabpage
                        ' NextPosition lives in the shared dataset row, so it is reset to 0 here.
                        ' Without the reset, reopening the form on the same dataset would stack
                        ' controls below the previous run's positions.
                        dataclass.Tab(I).NextPosition = 0
                        .AutoScroll = True
                        TabControl1.TabPages.Add(tabpage)
                    End With
                Catch
                End Try
            Next

            'sort property table in proper order
            Dim prop As New PropertyDef.PropertyDataTable
            ' A sorted copy is loaded into a new typed table so that iterating by index follows
            ' proporder. The shared table's view is left sorted as well.
            dataclass._Property.DefaultView.Sort = "proporder ASC"
            prop.Load(dataclass._Property.DefaultView.ToTable().CreateDataReader())
            dataclass._Property.DefaultView.Sort = "proporder ASC"

            'add controls to the right tabs
            For I = 0 To prop.Count - 1
                Try
                    Dim currowview As PropertyDef.PropertyRow = prop(I)
                    Dim currTab As TabPage
                    ' If reading the row's tab name throws, for example on a null value in a typed
                    ' row, the control goes on the first tab.
                    Try
                        If Not currowview.TabName Is Nothing Then
                            currTab = TabControl1.TabPages(currowview.TabName)
                        Else
                            currTab = TabControl1.TabPages(0)
                        End If
                    Catch ex As Exception
                        currTab = TabControl1.TabPages(0)
                    End Try
                    Dim CtlFound As Boolean = False
                    ' A control is created only when the row's flag for the current document type
                    ' is set. Documents of any other type get no controls, so every tab ends up
                    ' empty.
                    Select Case odoc.DocumentType
                        Case DocumentTypeEnum.kPartDocumentObject
                            If currowview.ipt Then
                                CtlFound = True
                            End If
                        Case DocumentTypeEnum.kAssemblyDocumentObject
                            If currowview.iam Then
                                CtlFound = True
                            End If
                        Case DocumentTypeEnum.kDrawingDocumentObject
                            If currowview.idw Then
                                CtlFound = True
                            End If
                        Case DocumentTypeEnum.kPresentationDocumentObject
                            If currowview.ipn Then
                                CtlFound = True
                            End If
                    End Select
                    If CtlFound Then
                        Dim tCtl As New MCDynamicControl
                        Dim tCtlExpression As String = ""
                        tCtl.ExpressionProperty = tCtlExpression
                        tCtl.PropertyName = currowview.PropertyName
                        tCtl.LabelText = currowview.Label
                        If tCtl.LabelText = "" Then
                            tCtl.LabelText = currowview.PropertyName
                        End If
                        tCtl.PropertySet = Stringtopropset(currowview.PropertySet)
                        tCtl.Mandatory = currowview.Mandatory
                        tCtl.Uppercase = currowview.UpperCase
                        tCtl.ReadOnly = currowview.ShowOnly
                        ' Converts by underlying number from this form's enum to the control's
                        ' enum, which is why the two enums' values must match.
                        tCtl.CtlType = CType(Stringtocontroltype(currowview.ControlType), MCDynamicControl.Controltype)
                        tCtl.MaxChar = currowview.MaxChar
                        tCtl.ShowDivider = currowview.Divider
                        ' Builds the control's choice list from the List table rows with this list
                        ' name.
                        If Not currowview.ListName = Nothing Then
                            Try
                                Dim rowview As DataView
                                rowview = New DataView(dataclass.List)
                                ' Apostrophes are doubled so list names containing a quote still
                                ' form a valid filter, for example Bolt's becomes 'Bolt''s'.
                                ' ToTable(True, ...) then keeps only distinct, sorted entries.
                                rowview.RowFilter = "ListName='" & currowview.ListName.Replace("'", "''") & "'"
                                rowview.Sort = "ListEntry Asc"
                                Dim listrow As PropertyDef.ListTablesRow
                                listrow = dataclass.ListTables.FindByListName(currowview.ListName)
                                Dim FriendNames As Boolean
                                ' FindByListName returns Nothing when no list definition row
                                ' exists. Reading the flag then throws, and the catch treats the
                                ' list as a plain entry list.
                                Try
                                    FriendNames = listrow.FriendlyNameList
                                Catch
                                    FriendNames = False
                                End Try
                                If FriendNames = False Then
                                    Dim dt As DataTable
                                    dt = rowview.ToTable(True, "ListEntry")
                                    ' The control receives its list with the entry column renamed
                                    ' to Entry and, for friendly lists, the name column renamed to
                                    ' Friendly.
                                    dt.Columns("ListEntry").ColumnName = "Entry"
                                    tCtl.NewList = dt
                                    tCtl.FriendlyNameList = False
                                Else
                                    Dim dt As DataTable
                                    dt = rowview.ToTable(True, "FriendlyName", "ListEntry")
                                    dt.Columns("ListEntry").ColumnName = "Entry"
                                    dt.Columns("FriendlyName").ColumnName = "Friendly"
                                    tCtl.NewList = dt
                                    tCtl.FriendlyNameList = True
                                End If
                            Catch ex As Exception

                            End Try
                        End If
                        tCtl.Left = 0
                        'sort controls
                        Dim tabrow As PropertyDef.TabRow
                        ' The tab row is found by page name, falling back to the first tab row.
                        ' Its NextPosition gives this control's Top.
                        tabrow = dataclass.Tab.FindByTabName(currTab.Name)
                        If IsNothing(tabrow) Then
                            tabrow = dataclass.Tab(0)
                        End If
                        Dim nextctlTop As Integer = tabrow.NextPosition
                        tCtl.Top = nextctlTop
                        currTab.Controls.Add(tCtl)

                        'update main datastore
                        tabrow.NextPosition = CShort(nextctlTop + tCtl.Height)

                        Try


                            Select Case Stringtocontroltype(currowview.ControlType)
                                Case Controltype.DatePicker
                                    ' 1/1/1601 is passed as the value to use when the property is
                                    ' absent. The row default replaces it only when the default
                                    ' itself is not that date and the property came back as that
                                    ' date.
                                    tCtl.DateValue = CDate(GetOrSetProp(odoc, Stringtopropset(currowview.PropertySet), currowview.PropertyName, CStr(#1/1/1601#), False))
                                    If CDate(currowview.DefaultValue) <> #1/1/1601# Then
                                        If tCtl.DateValue = #1/1/1601# Then
                                            tCtl.DateValue = CDate(currowview.DefaultValue)
                                        End If
                                    End If
                                    tCtl.InitialDateValue = CStr(tCtl.DateValue)
                                Case Else
                                    ' The expression found for the property is read back through
                                    ' tCtlExpression and stored on the control. The default text
                                    ' is applied only when the property value is empty and it has
                                    ' no expression.
                                    tCtl.TextValue = GetOrSetProp(odoc, Stringtopropset(currowview.PropertySet), currowview.PropertyName, "", False, tCtlExpression)
                                    tCtl.DefaultVal = currowview.DefaultValue
                                    tCtl.ExpressionProperty = tCtlExpression
                                    If currowview.DefaultValue <> Nothing Then
                                        If tCtl.TextValue = Nothing Then
                                            If tCtlExpression = "" Then
                                                tCtl.TextValue = tCtl.DefaultVal
                                            End If
                                        End If
                                    End If
                                    ' Records the value shown at load. Updateaftermodelpropchange
                                    ' compares against this to decide whether to overwrite the
                                    ' control.
                                    tCtl.InitialTextValue = tCtl.TextValue
                            End Select
                        Catch ex As Exception

                        End Try

                    End If
                    currowview = Nothing
                Catch ex As Exception

                End Try
            Next


            'delete empty tabs and set focus properly
            Try

                'remove empty tabs
                For I = TabControl1.TabPages.Count - 1 To 0 Step -1
                    Dim thistab As TabPage = TabControl1.TabPages(I)

                    If thistab.Controls.Count = 0 Then
                        TabControl1.TabPages.Remove(thistab)
                    Else 'set form width to tab width
                        'Update form sizes
                        For Each cntrl As MCDynamicControl In thistab.Controls
                            cntrl.Width = thistab.Width
                        Next
                        thistab.Focus()
                    End If
                Next
                TabControl1.SelectedIndex = 0

                ' With no tabs left there is nothing to edit, so the form closes with OK straight
                ' away.
                If TabControl1.TabPages.Count = 0 Then
                    DialogResult = DialogResult.OK
                    Close()
                End If

            Catch ex As Exception

            End Try
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Recursively walks the control tree under the given container. It reloads every
    ''' MCDynamicControl from the document, replacing both the shown value and the recorded initial
    ''' value, so any unsaved edits are discarded.
    ''' </summary>
    Public Sub UpdateFormValuesfromiprops(ByRef formcontrol As Object)

        Try
            For Each cntrl As Control In formcontrol.controls
                If TypeOf cntrl Is MCDynamicControl Then

                    Dim cCtl As MCDynamicControl = CType(cntrl, MCDynamicControl)

                    Dim tCtlExpression As String = ""
                    Dim propertyset As Common.InventorUtils.InventorProperty.Propsetenum = cCtl.PropertySet
                    Select Case cCtl.CtlType
                        Case MCDynamicControl.Controltype.DatePicker
                            cCtl.DateValue = CDate(GetOrSetProp(odoc, propertyset, cCtl.PropertyName, CStr(#1/1/1601#), False))

                            cCtl.InitialDateValue = CStr(cCtl.DateValue)
                        Case Else
                            cCtl.TextValue = GetOrSetProp(odoc, propertyset, cCtl.PropertyName, "", False, tCtlExpression)
                            cCtl.InitialTextValue = cCtl.TextValue
                    End Select
                    cCtl.ExpressionProperty = tCtlExpression

                    cCtl = Nothing
                Else
                    If cntrl.Controls.Count > 0 Then
                        UpdateFormValuesfromiprops(cntrl)
                    End If
                End If
            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Same recursive walk as UpdateFormValuesfromiprops, but a control is overwritten only when
    ''' the document value differs from its recorded initial value. Initial "A", typed "B", document
    ''' still "A": the control keeps "B". If the document now holds "C", the control shows "C".
    ''' Either way the initial value becomes the document value.
    ''' </summary>
    Public Sub Updateaftermodelpropchange(ByRef formcontrol As Object)

        Try
            For Each cntrl As Control In formcontrol.controls
                If TypeOf cntrl Is MCDynamicControl Then


                    Dim cCtl As MCDynamicControl = CType(cntrl, MCDynamicControl)

                    Dim tCtlExpression As String = ""
                    Dim propertyset As Common.InventorUtils.InventorProperty.Propsetenum = cCtl.PropertySet
                    Select Case cCtl.CtlType
                        Case MCDynamicControl.Controltype.DatePicker
                            Dim tDate As Date = CDate(GetOrSetProp(odoc, propertyset, cCtl.PropertyName, CStr(#1/1/1601#), False))
                            If tDate <> CDate(cCtl.InitialDateValue) Then
                                cCtl.DateValue = tDate
                            End If
                            cCtl.InitialDateValue = CStr(tDate)
                        Case Else
                            Dim tText As String = GetOrSetProp(odoc, propertyset, cCtl.PropertyName, "", False, tCtlExpression)
                            If tText <> cCtl.InitialTextValue Then
                                cCtl.TextValue = tText
                            End If
                            cCtl.InitialTextValue = tText
                    End Select
                    cCtl.ExpressionProperty = tCtlExpression
                    cCtl = Nothing
                Else
                    If cntrl.Controls.Count > 0 Then
                        Updateaftermodelpropchange(cntrl)
                    End If
                End If
            Next
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Setting DialogResult to OK closes a modal form. It is set only when every control passes
    ''' validation. cancelclose is cleared first so the Closing handler does not block the close.
    ''' </summary>
    Private Sub CmdOK_Click(sender As Object, e As EventArgs) Handles CmdOK.Click


        WriteRegistry(RegPrefix, "Height", Height, Microsoft.Win32.RegistryHive.CurrentUser)
        WriteRegistry(RegPrefix, "Width", Width, Microsoft.Win32.RegistryHive.CurrentUser)
        cancelclose = False
        If Applyproperties() Then
            DialogResult = DialogResult.OK
        End If

    End Sub

    ''' <summary>
    ''' Runs in two passes. The first validates every control on every tab and stops at the first
    ''' failure. The second writes all values only if no control failed. Write errors are discarded
    ''' per control, so True means validation passed, not that every write succeeded.
    ''' </summary>
    Private Function Applyproperties() As Boolean

        For i = 0 To TabControl1.TabPages.Count - 1

            Try
                For I2 = 0 To TabControl1.TabPages(i).Controls.Count - 1
                    Dim objItem As Control = TabControl1.TabPages(i).Controls(I2)
                    ' Matches on the exact type name, so only controls of that exact type take
                    ' part.
                    If objItem.GetType().Name = "MCDynamicControl" Then
                        Dim controlobj As MCDynamicControl = CType(objItem, MCDynamicControl)
                        If controlobj.PropValidateFail() Then
                            Dim errstr As String = controlobj.ValidateMessage

                            ' Only these two messages get error text on the control. Any other
                            ' failure still blocks the write, but without text.
                            Select Case errstr
                                Case "Value Required"
                                    controlobj.Seterror("Value Required")
                                Case "Max Characters"
                                    controlobj.Seterror("Max Characters " & controlobj.MaxChar)
                            End Select

                            TabControl1.SelectedTab = TabControl1.TabPages(i)
                            TabControl1.TabPages(i).Visible = True
                            TabControl1.TabPages(i).Controls(I2).Focus()
                            ' DialogResult None keeps the form open after OK so the user can
                            ' correct the focused control.
                            DialogResult = DialogResult.None
                            Return False
                        Else
                            controlobj.Seterror("")
                        End If
                        controlobj = Nothing


                    End If
                Next
            Catch ex As Exception

            End Try
        Next

        'set properties

        Try

            For i = 0 To TabControl1.TabPages.Count - 1

                Dim thistab As TabPage = TabControl1.TabPages(i)

                For I2 = 0 To thistab.Controls.Count - 1

                    Dim objItem As Control = thistab.Controls(I2)
                    If objItem.GetType().Name = "MCDynamicControl" Then

                        Try
                            Dim controlobj As MCDynamicControl = CType(objItem, MCDynamicControl)
                            With controlobj
                                If .CtlType = MCDynamicControl.Controltype.DatePicker Then
                                    ' Date controls are written through the date-specific call,
                                    ' and all others as text.
                                    GetOrSetDateProp(odoc, .PropertySet, .PropertyName, .DateValue, True)
                                Else
                                    GetOrSetProp(odoc, .PropertySet, .PropertyName, .TextValue, True)
                                    'if sequence iterate the next value
                                    If .CtlType = MCDynamicControl.Controltype.Sequence Then
                                        ' When a sequence control is saved with its default value,
                                        ' the default is treated as consumed and advanced. A saved
                                        ' "41" turns the row's default into "42".
                                        If .DefaultVal <> "" And .TextValue = .DefaultVal Then
                                            Incrementsequence(controlobj)
                                        End If
                                    End If
                                    'if list appendable
                                    If .CtlType = MCDynamicControl.Controltype.EditList And .ListChanged Then
                                        Writelist(controlobj)
                                    End If
                                End If
                            End With
                        Catch
                        End Try
                    End If
                Next
            Next
        Catch
        End Try

        'update model properties if need be
        Try
            ' For a drawing, properties are pushed to its first referenced document. Inventor
            ' collections are 1-based.
            If odoc.DocumentType = DocumentTypeEnum.kDrawingDocumentObject Then
                intMCsetproperties.Drawingtomodelproperties(odoc.ReferencedDocuments(1), odoc)
            End If
        Catch ex As Exception

        End Try


        Return True
    End Function
    ''' <summary>
    ''' In automatic mode, answering No keeps the form visible while Yes hides it. In both cases
    ''' cancelclose stays True, so the form is hidden rather than closed, and the size is saved
    ''' regardless.
    ''' </summary>
    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        If automatic Then
            If MsgBox("Cancelling set properties will result in the save being cancelled! Do you still want to cancel?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo, "Cancel Set Properties") = MsgBoxResult.No Then

                cancelclose = True
            Else
                cancelclose = True
                Hide()
            End If

        Else
            cancelclose = True
            Hide()
        End If
        WriteRegistry(RegPrefix, "Height", Height, Microsoft.Win32.RegistryHive.CurrentUser)
        WriteRegistry(RegPrefix, "Width", Width, Microsoft.Win32.RegistryHive.CurrentUser)
    End Sub


    Private Sub CmdHelp_Click(sender As Object, e As EventArgs) Handles CmdHelp.Click
        intMCsetproperties.Showhelp()
    End Sub


    ''' <summary>
    ''' F1 help requests are routed to the Help button.
    ''' </summary>
    Private Sub FrmMCPropertiesDynamic_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles MyBase.HelpRequested
        CmdHelp.PerformClick()

    End Sub


    ''' <summary>
    ''' Blocks closing while cancelclose is set, which includes after Cancel.
    ''' </summary>
    Private Sub FrmMCPropertiesDynamic_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing
        If cancelclose Then
            e.Cancel = True
        End If

    End Sub
    ''' <summary>
    ''' Assumes the open document is a drawing, and the cast fails silently otherwise. Its first
    ''' referenced model gets its own property dialog through SetProperties. Only if that returns
    ''' True are model properties copied to the drawing and this form's changed controls refreshed.
    ''' </summary>
    Private Sub CmdModelProps_Click(sender As Object, e As EventArgs) Handles CmdModelProps.Click
        Try

            WriteRegistry(RegPrefix, "Height", Height, Microsoft.Win32.RegistryHive.CurrentUser)
            WriteRegistry(RegPrefix, "Width", Width, Microsoft.Win32.RegistryHive.CurrentUser)
            Dim oDrawDoc As DrawingDocument
            Dim oApp As Inventor.Application
            oDrawDoc = CType(odoc, DrawingDocument)
            oApp = CType(odoc.Parent, Inventor.Application)
            Dim tempdoc As Document = oDrawDoc.ReferencedDocuments(1)

            If intMCsetproperties.SetProperties(tempdoc, automatic, True, preview) Then

                'update drawing document properties if need be
                Try
                    intMCsetproperties.Modeltodrawingproperties(tempdoc, CType(oDrawDoc, Document))
                Catch ex As Exception

                End Try
                Updateaftermodelpropchange(Me)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' After a successful write, every control is reloaded from the document so the shown values
    ''' and initial values match what was stored.
    ''' </summary>
    Private Sub CmdApply_Click(sender As Object, e As EventArgs) Handles CmdApply.Click
        If Applyproperties() Then
            UpdateFormValuesfromiprops(Me)
        End If
        Refresh()
    End Sub

    ''' <summary>
    ''' Advances the stored default of every property row matching the control by name and, ignoring
    ''' case, by property set. A non-numeric default makes CInt throw, and nothing changes.
    ''' </summary>
    Private Sub Incrementsequence(ByRef control As MCDynamicControl)

        Try
            Dim curvalue As Integer = CInt(control.DefaultVal) + 1
            For Each row As PropertyDef.PropertyRow In dataclass._Property.Rows
                If row.PropertyName = control.PropertyName Then
                    If UCase(row.PropertySet) = UCase(control.Propsettostring(control.PropertySet)) Then
                        row.DefaultValue = CStr(curvalue)
                    End If
                End If
            Next
            ' The changed dataset is handed back to the command object so the new default is kept
            ' after this form closes.
            intMCsetproperties.PropertySet = dataclass
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Finds the control's definition row and then its list definition. Only an appendable list
    ''' gets the typed value added, with an empty friendly name. Exit For stops after the first list
    ''' definition with that name.
    ''' </summary>
    Private Sub Writelist(ByRef control As MCDynamicControl)

        Try
            For Each row As PropertyDef.PropertyRow In dataclass._Property.Rows
                If row.PropertyName = control.PropertyName Then
                    If UCase(row.PropertySet) = UCase(control.Propsettostring(control.PropertySet)) Then
                        For Each listrow As PropertyDef.ListTablesRow In dataclass.ListTables
                            If listrow.ListName = row.ListName Then
                                If listrow.Appendable Then
                                    dataclass.List.AddListRow(listrow, control.ListChangedVal, "")
                                    intMCsetproperties.PropertySet = dataclass

                                End If
                                Exit For
                            End If
                        Next
                    End If
                End If
            Next

        Catch ex As Exception

        End Try
    End Sub

End Class
