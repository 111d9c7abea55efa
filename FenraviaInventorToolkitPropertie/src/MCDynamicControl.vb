' Hosts one editing field whose kind, chosen by CtlType, is a text box, a DevExpress lookup combo
' or a date picker, shown under a caption label. SetupForm is the hub: construction, every resize
' and setting CtlType, ShowDivider or ReadOnly run it to record which child control is active by
' name, hide the other non-label children and lay out the visible ones scaled to the display.
' TextValue and DateValue read and write the editors. NewList binds a DataTable whose Entry column
' feeds the lookup; EditList input that is typed or assigned and not yet listed is appended to it.
' Callers run PropValidateFail, then can pass ValidateMessage to Seterror.
Imports System.ComponentModel

Imports Fenravia.Common.NetUtils.GraphicUtils

Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Imports DevExpress.Utils

Public Class MCDynamicControl

    Dim intCTLtype As Controltype = Controltype.EditBox
    Dim intdivider As Boolean = False
    Dim intText As String = ""
    ''' <summary>
    ''' Index into Me.Controls of the visible editor, refreshed by SetupForm each time it finds the
    ''' control named in intactivecontrolname.
    ''' </summary>
    Dim intactivecontrol As Integer
    ''' <summary>
    ''' Name of the child control that SetupForm shows; PropValidateFail and Seterror find the
    ''' editor again by matching this name.
    ''' </summary>
    Dim intactivecontrolname As String
    Dim intLocked As Boolean = False
    Dim intMandatory As Boolean = False
    Dim strExpression As String = ""
    Dim intuppercase As Boolean = False
    Dim intPropSet As Propsetenum = Propsetenum.User_Defined_Properties
    Dim intPropName As String = "User 1"
    Dim intmaxchar As Short = 0
    Dim intfriendlylist As Boolean = False
    ''' <summary>
    ''' Set when an entry has been appended to NewList; nothing in this class sets it back to False,
    ''' so it stays set once any entry has been added.
    ''' </summary>
    Dim intlistchanged As Boolean = False
    Dim intlistchangedval As String = ""
    Dim intValidateMessage As String
    Dim intdefaultval As String = ""
    Dim intinitialdatevalue As Date
    Dim intinitialtextvalue As String

    ''' <summary>
    ''' Sequence uses the same text box as EditBox, and ListBox and EditList share the lookup combo
    ''' but differ in search mode and in whether typed text is added to the list.
    ''' </summary>
    Public Enum Controltype
        EditBox = 0
        ListBox = 1
        EditList = 2
        DatePicker = 3
        Sequence = 4
    End Enum

    ''' <summary>
    ''' Maps a property-set value to its display name; every value not matched, including
    ''' User_Defined_Properties, gives "User Defined Properties".
    ''' </summary>
    Public Function Propsettostring(ByVal propset As Propsetenum) As String
        Select Case propset
            Case Propsetenum.Summary_Information
                Return "Summary Information"
            Case Propsetenum.Document_Summary_Information
                Return "Document Summary Information"
            Case Propsetenum.Design_Tracking_Properties
                Return "Design Tracking Properties"
            Case Propsetenum.Inventor_Tools_Properties
                Return "Inventor Tools Properties"
            Case Else
                Return "User Defined Properties"
        End Select
    End Function

    Public Property PropertyName() As String
        Get
            Return intPropName
        End Get
        Set(ByVal Value As String)
            intPropName = Value
        End Set
    End Property

    Public Property DefaultVal() As String
        Get
            Return intdefaultval
        End Get
        Set(ByVal Value As String)
            intdefaultval = Value
        End Set
    End Property

    Public Property PropertySet() As Propsetenum
        Get
            Return intPropSet
        End Get
        Set(ByVal Value As Propsetenum)
            intPropSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Exposed as Single but stored in a Short, so assignments are converted and rounded; zero or
    ''' less turns the length check in PropValidateFail off, and only a positive value puts the
    ''' limit in the caption label's tooltip.
    ''' </summary>
    Public Property MaxChar() As Single
        Get
            Return intmaxchar
        End Get
        Set(ByVal Value As Single)
            intmaxchar = Value
            If intmaxchar > 0 Then
                ToolTip1.SetToolTip(Me.Label1, intmaxchar)
            End If
        End Set
    End Property

    Public ReadOnly Property ValidateMessage() As String
        Get
            Return intValidateMessage
        End Get
    End Property

    ''' <summary>
    ''' Changing this reruns SetupForm, which makes the control 4 scaled pixels taller and shows
    ''' Div1 below the editor.
    ''' </summary>
    Public Property ShowDivider() As Boolean
        Get
            Return intdivider
        End Get
        Set(ByVal Value As Boolean)
            intdivider = Value
            SetupForm()
        End Set
    End Property

    ''' <summary>
    ''' Assigning a type reruns SetupForm at once, so the matching editor becomes visible and the
    ''' others are hidden.
    ''' </summary>
    Public Property CtlType() As Controltype
        Get
            Return intCTLtype
        End Get
        Set(ByVal Value As Controltype)
            intCTLtype = Value
            SetupForm()
        End Set
    End Property

    Public Property LabelText() As String
        Get
            Return Me.Label1.Text
        End Get

        Set(ByVal Value As String)
            Me.Label1.Text = Value
        End Set
    End Property


    ''' <summary>
    ''' An unchecked picker means "no date" and reads back as the fixed 1/1/1601 value, so callers
    ''' must compare against that date rather than Nothing.
    ''' </summary>
    Public Property DateValue() As Date
        Get
            If Me.DateTimePicker1.Checked Then
                Return Me.DateTimePicker1.Value
            Else
                Return #1/1/1601#
            End If
        End Get
        Set(ByVal Value As Date)
            ' Both Nothing (Date.MinValue) and the 1/1/1601 value clear the date; the picker is
            ' still given today's date so it opens on a valid day while unchecked.
            If Value = Nothing Or Value = #1/1/1601# Then
                Me.DateTimePicker1.Value = Today
                Me.DateTimePicker1.Checked = False
            Else
                DateTimePicker1.Value = Value
                Me.DateTimePicker1.Checked = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Declared as String but backed by a Date field, so each get and set converts between the two.
    ''' </summary>
    Public Property InitialDateValue() As String
        Get
            Return intinitialdatevalue
        End Get
        Set(ByVal Value As String)
            intinitialdatevalue = Value
        End Set
    End Property

    ''' <summary>
    ''' Locking and Mandatory exclude each other: locking clears Mandatory, and setting Mandatory
    ''' clears the lock; SetupForm then disables the editor while locked.
    ''' </summary>
    Public Property [ReadOnly]() As Boolean
        Get
            Return intLocked
        End Get
        Set(ByVal Value As Boolean)
            intLocked = Value
            If intLocked = True Then Mandatory = False
            SetupForm()
        End Set
    End Property

    Public Property TextValue() As String
        Get
            ' DatePicker falls into Case Else here, so for that type this returns the lookup
            ' combo's text, not the date; DateValue is the getter for dates.
            Select Case (intCTLtype)
                Case Controltype.EditBox, Controltype.Sequence
                    Return TextBox1.Text
                Case Else
                    Dim le As TextEdit
                    le = LookupComboBox1
                    ' Assigning to the property name inside Get sets the return value, so the
                    ' lookup's text is what is returned.
                    TextValue = le.Text
                    le.SelectionLength = 0
            End Select
        End Get
        Set(ByVal Value As String)
            ' The setter writes both the lookup combo and TextBox1, so the value survives a later
            ' switch of CtlType whichever editor becomes active.
            intText = Value
            Dim le As TextEdit
            le = LookupComboBox1
            le.Text = Value

            ' For EditList, a value not yet in the Entry column is appended so the lookup can show
            ' it; for example, assigning "Steel" to a list holding only "Brass" adds a row and
            ' records "Steel" in ListChangedVal.
            If Me.CtlType = Controltype.EditList Then
                Dim writelist As Boolean = False
                Dim drd As DataRow
                For Each drd In Me.NewList.Rows
                    If drd("Entry") = Value Then writelist = True
                Next

                If Not writelist Then
                    drd = NewList.NewRow
                    drd("Entry") = Value
                    NewList.Rows.Add(drd)

                    LookupComboBox1.Text = Value
                    intlistchanged = True
                    intlistchangedval = Value
                End If
            End If

            le.SelectedText = ""
            Me.TextBox1.Text = Value
        End Set
    End Property

    Public Property InitialTextValue() As String
        Get
            Return intinitialtextvalue
        End Get
        Set(ByVal Value As String)
            intinitialtextvalue = Value
        End Set
    End Property

    Public Sub Clearselect()
    End Sub


    ''' <summary>
    ''' Shows the required marker Label2 while set; PropValidateFail uses the flag to reject an
    ''' empty text or an unchecked date.
    ''' </summary>
    Public Property Mandatory() As Boolean
        Get
            Return intMandatory
        End Get
        Set(ByVal Value As Boolean)
            intMandatory = Value
            If intMandatory = True Then
                Label2.Visible = True
                [ReadOnly] = False
            Else : Label2.Visible = False
            End If
        End Set
    End Property

    Public Property ExpressionProperty() As String
        Get
            Return strExpression
        End Get
        Set(ByVal Value As String)
            strExpression = Value
            ' A non-empty expression shows LblExpression with the expression as tooltip;
            ' double-clicking that label copies it into TextValue.
            If strExpression <> "" Then
                LblExpression.Visible = True
                ToolTip1.SetToolTip(LblExpression, Value)
            Else : LblExpression.Visible = False
            End If
        End Set
    End Property

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Runs once with the field defaults, so a new control starts as an unlocked EditBox
        ' without divider.
        SetupForm()
    End Sub

    Private Sub SetupForm()
        Try
            Dim i As Integer
            ' Only the lookup-based types reconfigure LookupComboBox1: EditList autocompletes
            ' against the list, while ListBox filters and shows column headers only when
            ' FriendlyNameList is set.
            Select Case intCTLtype
                Case Controltype.DatePicker
                    intactivecontrolname = DateTimePicker1.Name
                Case Controltype.EditBox
                    intactivecontrolname = TextBox1.Name
                Case Controltype.Sequence
                    intactivecontrolname = TextBox1.Name
                Case Controltype.EditList
                    intactivecontrolname = LookupComboBox1.Name
                    LookupComboBox1.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
                    LookupComboBox1.Properties.SearchMode = DevExpress.XtraEditors.Controls.SearchMode.AutoComplete
                Case Controltype.ListBox
                    intactivecontrolname = LookupComboBox1.Name
                    LookupComboBox1.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
                    LookupComboBox1.Properties.SearchMode = DevExpress.XtraEditors.Controls.SearchMode.AutoFilter
                    LookupComboBox1.Properties.HeaderClickMode = DevExpress.XtraEditors.Controls.HeaderClickMode.Default
                    If intfriendlylist Then
                        LookupComboBox1.Properties.ShowHeader = True
                    Else
                        LookupComboBox1.Properties.ShowHeader = False
                    End If
            End Select
            ' The scaling result divided by 100 is rounded to a whole Int16 factor, so 150 gives 2
            ' and 125 gives 1; every offset below is multiplied by it, for example a divided
            ' height of 54 * 2 = 108.
            Dim wSScale As Int16 = GetWindowsScaling() / 100
            For i = 0 To Me.Controls.Count - 1
                ' Only the child whose name matches the active one is shown and positioned; other
                ' children are hidden unless their type name is exactly "Label", so the captions
                ' and markers keep the visibility set elsewhere.
                If Me.Controls(i).Name = intactivecontrolname Then
                    intactivecontrol = i
                    Me.Controls(i).Visible = True
                    LookupComboBox1.Select(1, 0)

                    Label1.Left = 8 * wSScale
                    Label1.Top = 4 * wSScale
                    Label1.Height = 16 * wSScale

                    Label2.Left = 0
                    Label2.Top = 4 * wSScale

                    LblExpression.Top = 4 * wSScale

                    If intdivider Then
                        Div1.Visible = True
                        Div1.Left = 0
                        Div1.Top = 48 * wSScale
                        Me.Height = 54 * wSScale
                    Else
                        Me.Height = 50 * wSScale
                        Div1.Visible = False
                    End If
                    Me.Anchor = (CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles))

                    With Me.Controls.Item(intactivecontrol)
                        .Left = 8 * wSScale
                        .Top = 22 * wSScale
                        .Height = 20 * wSScale
                        ' A locked field stays visible but disabled, which is how ReadOnly takes
                        ' effect.
                        .Enabled = Not intLocked
                    End With
                Else
                    If Me.Controls(i).GetType().Name <> "Label" Then Me.Controls(i).Visible = False
                End If
            Next

        Catch ex As Exception
            ' Layout errors are shown in a message box instead of escaping, because this runs from
            ' property setters and the Resize handler.
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Laying out again sets Me.Height, which can raise Resize once more; that nested pass assigns
    ''' the same sizes, so it settles.
    ''' </summary>
    Private Sub MCdynamicControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        SetupForm()
    End Sub

    ''' <summary>
    ''' Returns True when validation fails and leaves the reason in ValidateMessage, which is
    ''' cleared first; with no Mandatory, Uppercase or positive MaxChar it skips all checks and
    ''' returns False.
    ''' </summary>
    Public Function PropValidateFail() As Boolean
        intValidateMessage = ""
        If intMandatory = True OrElse intuppercase = True OrElse intmaxchar > 0 Then
            Dim faildcontrol As Boolean = False
            Dim i As Integer
            For i = 0 To Me.Controls.Count - 1
                If Me.Controls(i).Name = intactivecontrolname Then
                    Select Case Me.Controls(i).GetType().Name

                        ' A date fails only when Mandatory is set and the picker is unchecked; the
                        ' length and case rules do not apply to it.
                        Case "DateTimePicker"
                            If intMandatory Then
                                If CType(Me.Controls(i), DateTimePicker).Checked Then
                                    Exit Select
                                Else
                                    faildcontrol = True
                                    intValidateMessage = "Value Required"
                                End If
                            Else
                                Exit Select
                            End If

                        Case Else
                            If Me.Controls(i).Text = "" Then
                                If Me.intMandatory Then
                                    faildcontrol = True
                                    intValidateMessage = "Value Required"
                                Else 'fall out here
                                    Exit Select
                                End If

                            Else
                                ' Uppercase is enforced here by rewriting the editor's text in
                                ' place, so validating also changes the value the caller reads
                                ' afterwards.
                                If intuppercase = True Then Me.Controls(i).Text = UCase(Me.Controls(i).Text)
                                If intmaxchar > 0 Then
                                    ' For example, with MaxChar 5 the text "ABCDEF" has length 6
                                    ' and fails with "Max Characters", while "ABCDE" passes.
                                    If Len(Me.Controls(i).Text) > intmaxchar Then
                                        faildcontrol = True
                                        intValidateMessage = "Max Characters"
                                    End If
                                End If
                            End If
                    End Select

                    Exit For
                End If
            Next
            If faildcontrol Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Attaches errortext to the active editor through ErrorProvider1; an empty string clears the
    ''' error icon.
    ''' </summary>
    Public Sub Seterror(ByVal errortext As String)
        Dim i As Integer
        For i = 0 To Me.Controls.Count - 1
            If Me.Controls(i).Name = intactivecontrolname Then
                Exit For
            End If
        Next
        ErrorProvider1.SetError(Me.Controls.Item(i), errortext)
    End Sub

    Private Sub LblExpression_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblExpression.DoubleClick
        Me.TextValue = strExpression
    End Sub

    ''' <summary>
    ''' Gives callers the lookup's column collection so they can adjust the columns that NewList's
    ''' PopulateColumns created.
    ''' </summary>
    Public ReadOnly Property ListCols() As LookUpColumnInfoCollection
        Get
            Return LookupComboBox1.Properties.Columns
        End Get

    End Property

    ''' <summary>
    ''' The table must have an Entry column: it is the display member here and the column that
    ''' TextValue and ProcessNewValue write new rows to.
    ''' </summary>
    Public Property NewList() As System.Data.DataTable
        Get
            Return Me.LookupComboBox1.Properties.DataSource
        End Get
        Set(ByVal Value As System.Data.DataTable)
            Me.LookupComboBox1.Properties.DataSource = Value
            Me.LookupComboBox1.Properties.PopulateColumns()
            Me.LookupComboBox1.Properties.DisplayMember = "Entry"
        End Set
    End Property

    Public Property Uppercase() As Boolean
        Get
            Return intuppercase
        End Get
        Set(ByVal Value As Boolean)
            intuppercase = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored only; the header change takes effect the next time SetupForm runs, for example on
    ''' resize or when CtlType is set.
    ''' </summary>
    Public Property FriendlyNameList() As Boolean
        Get
            Return intfriendlylist
        End Get
        Set(ByVal Value As Boolean)
            intfriendlylist = Value
        End Set
    End Property

    ''' <summary>
    ''' Lets EditList users type entries that are not in the list: the typed text becomes a new
    ''' Entry row and is recorded as the changed value, while empty or null text adds nothing.
    ''' </summary>
    Private Sub LookUpComboBox1_ProcessNewValue(ByVal sender As Object,
                                                ByVal e As ProcessNewValueEventArgs) Handles LookupComboBox1.ProcessNewValue

        If intCTLtype = Controltype.EditList Then

            Dim lue As LookUpEdit = sender
            Dim properties As RepositoryItemLookUpEdit = lue.Properties

            ' Check whether the editor's text is empty.
            If e.DisplayValue = properties.NullText OrElse e.DisplayValue = String.Empty Then
                ' Do nothing.
                e.Handled = True
                Return
            End If
            ' Add a new value to the data source and specify the e.Handled property.
            Dim drd As DataRow

            drd = NewList.NewRow
            drd("Entry") = e.DisplayValue
            NewList.Rows.Add(drd)

            Me.intlistchanged = True
            intlistchangedval = e.DisplayValue
        End If
        ' Handled is set for every control type, including ListBox, where nothing is added to the
        ' list.
        e.Handled = True
    End Sub

    Public ReadOnly Property ListChanged() As Boolean
        Get
            Return intlistchanged
        End Get
    End Property
    ''' <summary>
    ''' Holds the most recent entry added by TextValue or by typing; it is overwritten by each later
    ''' addition.
    ''' </summary>
    Public ReadOnly Property ListChangedVal() As String
        Get
            Return intlistchangedval
        End Get
    End Property
End Class
