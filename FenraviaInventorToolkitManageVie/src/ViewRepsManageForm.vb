' Runs a Windows Forms dialog inside Inventor where the user defines design view representations
' of the active assembly as rows of a table, and then deletes, generates or previews them. Each
' row holds a hidden bracketed attribute string. For a criteria row it is built piece by piece in
' the shared AttrStringBuilder as the user fills one or two criteria lines; per-value rows and BOM
' rows use a fixed marker instead. That string decides how a row is treated when it is generated,
' deleted or viewed. On load the table is filled from view representations that already carry the
' attribute set, and rows added during the session are made bold, which the form later reads as
' "not yet generated". Which of the three main add buttons is disabled records the current entry
' mode, and options are kept in fields that are loaded from and saved to the current user's
' registry.
Imports Fenravia.Common.NetUtils
Imports Inventor
Imports Fenravia.InventorToolkit.Base

Public Class ViewRepsManageForm
    ''' <summary>
    ''' Assigned in the constructor before GetSettings runs, because GetSettings can raise a
    ''' checkbox handler that reads the active document through it.
    ''' </summary>
    Dim invApp As Inventor.Application = Nothing
    ''' <summary>
    ''' Only used to build InstallLoc below.
    ''' </summary>
    Dim appName As String = "Fenravia.InventorToolkit"
    ''' <summary>
    ''' Folder with a trailing backslash, passed to FormUpdateSimple from both generate handlers and
    ''' to BOM creation in ApplyFromForm.
    ''' </summary>
    Dim InstallLoc As String = "C:\ProgramData\Autodesk\ApplicationPlugins\" + appName + "\"

    ''' <summary>
    ''' Caption for the message boxes, and also the initial value of WIPViewRepName, so changing it
    ''' renames the temporary view rep as well.
    ''' </summary>
    Public Shared Title As String = "Assembly Filtering"

    'Field/variable declarations
    Public Shared PropDictInitial As New Dictionary(Of String, String)
    ''' <summary>
    ''' Both dictionaries are cleared and rebuilt by each PopulatePropsList call. PropDictInitial
    ''' maps the standard property display names to the internal name of their set. PropDictFull
    ''' maps every name offered in the property drop-down to the set it was found in, and
    ''' Line1EntryStrings and Line2EntryStrings copy that set name into Prop1Set and Prop2Set. Being
    ''' Shared, these dictionaries are common to every instance of the form.
    ''' </summary>
    Public Shared PropDictFull As New Dictionary(Of String, String)
    Public Shared EmailAddress As String = "support@fenravia.co.uk"
    Public Shared Website As String = "http://fenravia.co.uk"
    ''' <summary>
    ''' Only view reps whose attribute sets include this name are listed by ApplyToForm, which reads
    ''' the first attribute of the set as the row's encoded string.
    ''' </summary>
    Public Shared AttributeSetName As String = "LDVIEWREPS2014"
    ''' <summary>
    ''' Captured in ApplyToForm before the work-in-progress rep is made, so that
    ''' ResetOriginalViewRep can bring back the rep the user had active.
    ''' </summary>
    Public Shared CurrViewRepName As String
    ''' <summary>
    ''' Name of the temporary rep that is created on load and deleted when generation ends, on
    ''' Cancel, or on closing.
    ''' </summary>
    Public Shared WIPViewRepName As String = Title

    Public Shared oWIPRep As DesignViewRepresentation = Nothing

    ''' <summary>
    ''' View reps made for a BOM row are found by names starting with this text, trailing space
    ''' included, in DeleteFromForm and GetListForViewing. BOMAttr is the same text with spaces
    ''' turned into "^", which gives "BOM^ITEM^". It is stored as the whole attribute string of a
    ''' BOM row and searched for by IsItBOMRow.
    ''' </summary>
    Public Shared BOMViewRepID As String = "BOM ITEM "
    Public Shared BOMAttr As String = BOMViewRepID.Replace(" ", "^")

    ''' <summary>
    ''' Holds the attribute string of the row being entered. Line1EntryStrings and Line2EntryStrings
    ''' append to it, so it must be cleared after a row is added or rejected; otherwise the next row
    ''' would start with the previous row's text.
    ''' </summary>
    Public Shared AttrStringBuilder As New Text.StringBuilder 'There can only be ONE!!!!
    Public Shared PublicDocsPath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments)
    Public Shared Errored As Boolean = False
    ''' <summary>
    ''' While this is True, every PerformanceStartAsm and PerformanceFinishAsm call in this class is
    ''' skipped, so the edits run without those wrapping transactions.
    ''' </summary>
    Public Shared TestMode As Boolean = True
    ''' <summary>
    ''' Description shown for the BOM row, both when it is added by the button and when it is
    ''' reloaded from an existing rep.
    ''' </summary>
    Public Shared BOMAttrText As String = "Assembly BOM - Representation for Each Row"
    ''' <summary>
    ''' Flipped on every CheckboxSelectAll change. Starting from False, it tracks the box's checked
    ''' state and is the value applied to all rows.
    ''' </summary>
    Public Shared CheckUncheckAll As Boolean = False
    ''' <summary>
    ''' Set once in the constructor as regArea followed by regSection; every registry read and write
    ''' uses this key.
    ''' </summary>
    ReadOnly regPath As String
    ''' <summary>The command that opened the form; its help is shown from the form.</summary>
    Dim sendercommand As CustomCommand
    Const regSection As String = "ManageViewReps"

    'Options from form - default values set here
    Dim PropsWithValuesOnly As Boolean = False
    ''' <summary>
    ''' These starting values are replaced by GetSettings in the constructor. The registry default
    ''' used there for PartsAndAssemblies is True, although the field starts as False.
    ''' </summary>
    Dim ignoreCase As Boolean = False
    Dim AllLevels As Boolean = True
    Dim PartsAndAssemblies As Boolean = False
    Dim includeVirtual As Boolean = False
    Dim lockAfter As Boolean = False
    Dim fitToScreen As Boolean = True
    Dim zoomWithTransition As Boolean = True
    ''' <summary>
    ''' ApplyFromForm asks for confirmation when the total number of reps to create or update is
    ''' greater than this value; it is adjustable from More Options.
    ''' </summary>
    Dim notifyIfQuantityExceeds As Integer = 30
    Dim fitToScreenOnCreate As Boolean = False
    Dim fastUpdate As Boolean = True
    Dim renumberBOM As Boolean = True
    Dim includeFNInBOM As Boolean = True
    Dim oneOccurrenceOnly As Boolean = False

    ''' <summary>
    ''' The order matters: invApp and regPath must be set before GetSettings, because GetSettings
    ''' reads the registry key and can tick CheckBoxPropsWithValuesOnly. Ticking it runs a handler
    ''' that repopulates the property list from invApp.ActiveEditDocument.
    ''' </summary>
    Public Sub New(app As Inventor.Application, regArea As String, viewrepsmanagecmd As CustomCommand)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        invApp = app
        regPath = regArea + regSection
        GetSettings()
        ' Kept only so that HelpInfoButton_Click can call its Showhelp.
        sendercommand = viewrepsmanagecmd

    End Sub

#Region "Settings"
    ''' <summary>
    ''' Each value is read from HKEY_CURRENT_USER under regPath, with the literal as the fallback,
    ''' then converted with CBool or CInt. The last four are also pushed into their checkboxes. When
    ''' a stored value differs from the box's state, its CheckedChanged handler fires and writes the
    ''' same value back into the field.
    ''' </summary>
    Private Sub GetSettings()

        includeVirtual = CBool(Fenravia.Common.NetUtils.RegistryUtils.ReadRegistry(regPath, "Includevirtual", False, Microsoft.Win32.RegistryHive.CurrentUser))
        lockAfter = CBool(Fenravia.Common.NetUtils.RegistryUtils.ReadRegistry(regPath, "LockAfter", False, Microsoft.Win32.RegistryHive.CurrentUser))
        fitToScreen = CBool(Fenravia.Common.NetUtils.RegistryUtils.ReadRegistry(regPath, "FitToScreen", True, Microsoft.Win32.RegistryHive.CurrentUser))
        zoomWithTransition = CBool(Fenravia.Common.NetUtils.RegistryUtils.ReadRegistry(regPath, "zoomWithTransition", True, Microsoft.Win32.RegistryHive.CurrentUser))
        notifyIfQuantityExceeds = CInt(Fenravia.Common.NetUtils.RegistryUtils.ReadRegistry(regPath, "notifyIfQuantityExceeds", 30, Microsoft.Win32.RegistryHive.CurrentUser))
        fitToScreenOnCreate = CBool(Fenravia.Common.NetUtils.RegistryUtils.ReadRegistry(regPath, "fitToScreenOnCreate", False, Microsoft.Win32.RegistryHive.CurrentUser))
        renumberBOM = CBool(Fenravia.Common.NetUtils.RegistryUtils.ReadRegistry(regPath, "RenumberBOM", True, Microsoft.Win32.RegistryHive.CurrentUser))
        fastUpdate = CBool(Fenravia.Common.NetUtils.RegistryUtils.ReadRegistry(regPath, "FastUpdate", True, Microsoft.Win32.RegistryHive.CurrentUser))
        includeFNInBOM = CBool(Fenravia.Common.NetUtils.RegistryUtils.ReadRegistry(regPath, "IncludeFNInBOM", True, Microsoft.Win32.RegistryHive.CurrentUser))
        oneOccurrenceOnly = CBool(Fenravia.Common.NetUtils.RegistryUtils.ReadRegistry(regPath, "OneOccurrenceOnly", False, Microsoft.Win32.RegistryHive.CurrentUser))

        PropsWithValuesOnly = CBool(Fenravia.Common.NetUtils.RegistryUtils.ReadRegistry(regPath, "PropsWithValuesOnly", False, Microsoft.Win32.RegistryHive.CurrentUser))
        CheckBoxPropsWithValuesOnly.Checked = PropsWithValuesOnly
        ignoreCase = CBool(Fenravia.Common.NetUtils.RegistryUtils.ReadRegistry(regPath, "IgnoreCase", False, Microsoft.Win32.RegistryHive.CurrentUser))
        CheckBoxIgnoreCase.Checked = ignoreCase
        AllLevels = CBool(Fenravia.Common.NetUtils.RegistryUtils.ReadRegistry(regPath, "AllLevels", True, Microsoft.Win32.RegistryHive.CurrentUser))
        CheckBoxAllLevels.Checked = AllLevels
        ' With no stored value this ticks Parts and Assemblies on first run.
        PartsAndAssemblies = CBool(Fenravia.Common.NetUtils.RegistryUtils.ReadRegistry(regPath, "PartsAndAssemblies", True, Microsoft.Win32.RegistryHive.CurrentUser))
        CheckBoxPartsAndAssemblies.Checked = PartsAndAssemblies

    End Sub
    ''' <summary>
    ''' Writes all fourteen option values. The only call is after More Options returns OK, so
    ''' checkbox changes made on the main form reach the registry only at that point.
    ''' </summary>
    Private Sub SetSettings()

        RegistryUtils.WriteRegistry(regPath, "Includevirtual", includeVirtual, Microsoft.Win32.RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regPath, "LockAfter", lockAfter, Microsoft.Win32.RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regPath, "FitToScreen", fitToScreen, Microsoft.Win32.RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regPath, "zoomWithTransition", zoomWithTransition, Microsoft.Win32.RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regPath, "notifyIfQuantityExceeds", notifyIfQuantityExceeds, Microsoft.Win32.RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regPath, "fitToScreenOnCreate", fitToScreenOnCreate, Microsoft.Win32.RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regPath, "RenumberBOM", renumberBOM, Microsoft.Win32.RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regPath, "FastUpdate", fastUpdate, Microsoft.Win32.RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regPath, "IncludeFNInBOM", includeFNInBOM, Microsoft.Win32.RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regPath, "OneOccurrenceOnly", oneOccurrenceOnly, Microsoft.Win32.RegistryHive.CurrentUser)

        RegistryUtils.WriteRegistry(regPath, "PropsWithValuesOnly", PropsWithValuesOnly, Microsoft.Win32.RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regPath, "IgnoreCase", ignoreCase, Microsoft.Win32.RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regPath, "AllLevels", AllLevels, Microsoft.Win32.RegistryHive.CurrentUser)
        RegistryUtils.WriteRegistry(regPath, "PartsAndAssemblies", PartsAndAssemblies, Microsoft.Win32.RegistryHive.CurrentUser)

    End Sub
#End Region

#Region "Main Code"
    ''' <summary>
    ''' Expects the active edit document to be an assembly, since it is assigned to AssemblyDocument
    ''' and its ComponentDefinition is used as an assembly definition. The steps run in order: hide
    ''' the criteria controls, set the grid columns, move the form, load the existing reps, fill the
    ''' property list, set the BOM button, then add tooltips.
    ''' </summary>
    Private Sub MainForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim oDoc As AssemblyDocument = invApp.ActiveEditDocument
        'Initialise form components etc
        MakeAllControlsInvisible()
        ' After everything is hidden, only the option checkboxes and their group box come back;
        ' the second criteria line stays disabled until And or Or is pressed.
        MakeOptionsVisible(True)
        SetSecondRow(False)

        'Initialise datagridview object
        DataGridView1.Columns(0).Width = 25 'The first width (0 in this case) is the column index from the designer... 
        DataGridView1.Columns(0).ValueType = GetType(System.Windows.Forms.CheckBox)

        '...and then set the width/defaultcellstyle alignment/valuetype/readonly  for each column individually 
        DataGridView1.Columns(1).Width = 25
        DataGridView1.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridView1.Columns(1).ValueType = GetType(System.Decimal)
        DataGridView1.Columns(1).ReadOnly = True
        DataGridView1.Columns(2).Width = 800
        DataGridView1.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridView1.Columns(2).ValueType = GetType(System.String)
        DataGridView1.Columns(2).ReadOnly = True
        DataGridView1.Columns(3).Width = 400
        ' The fourth value of each Rows.Add is the encoded attribute string. It is kept in this
        ' hidden column and read back by the cell name "AttrText" throughout the form.
        DataGridView1.Columns(3).Visible = False
        DataGridView1.Columns(3).ValueType = GetType(System.String)
        DataGridView1.Columns(3).ReadOnly = True

        'Move the form to the opper left of the ActiveView pane - in line with the edge of the drawing pane....
        With invApp.ActiveView
            Dim oWindowY As Long
            Dim oWindowX As Long
            Dim oWindowWidth As Long
            Dim oWindowHeight As Long
            ' GetWindowExtents fills the top, left, width and height of the active view, in that
            ' order. Only top and left are used, to put the form's corner on the view's corner.
            .GetWindowExtents(oWindowY, oWindowX, oWindowWidth, oWindowHeight)
            'Move the form
            Me.Left = CInt(oWindowX)
            Me.Top = CInt(oWindowY)
        End With


        'Populate form with existing ViewReps on InitialLoad
        ApplyToForm(oDoc)

        'Make the 'Select All' button visible if greater that 1 row in the DGV
        If DataGridView1.RowCount > 1 Then
            ' Select-all only makes sense with two or more rows; DataGridView1_RowsAdded keeps
            ' this rule as rows are added later.
            CheckboxSelectAll.Visible = True
        Else
            CheckboxSelectAll.Visible = False
        End If

        'Populate list with iProperties from the current ActiveDocument
        Dim oAssyDef As AssemblyComponentDefinition = invApp.ActiveEditDocument.ComponentDefinition
        ' The first list comes from the assembly's own property sets; ButtonGetProps can replace
        ' it with the properties of a picked part.
        Dim StringArray() As String = PopulatePropsList(oAssyDef)
        ComboProperty1.Items.Clear()
        ComboProperty1.Items.AddRange(StringArray)
        ' Part Number is one of the PropDictInitial names, so it is offered whatever the source
        ' document.
        ComboProperty1.Text = "Part Number"

        'Hide the GetProps button
        ButtonGetProps.Visible = False

        'Enumerate rows in datagridview and disable BOMbutton if already exists....
        CheckIfBOMReps(Me.DataGridView1, Me.ButtonMainAddBOM)

        'Slightly adjust the helptips
        Dim oToolTip As New ToolTip

        ' Set up the ToolTip text for the Object.
        With oToolTip
            ' Tooltip timings are in milliseconds: each tip stays up 8 s, appears after 1 s, and
            ' switches between controls after 0.5 s.
            .AutoPopDelay = 8000
            .InitialDelay = 1000
            .ReshowDelay = 500
            .ShowAlways = True

            .SetToolTip(Me.CheckBoxPropsWithValuesOnly, "This will ensure that only iProperties which are actually populated with values will be listed in the drop down for creating view reps." & Chr(10) & "Note this will also function with the 'Get Properties From Part' button...")
            .SetToolTip(Me.CheckBoxAllLevels, "If ticked, component visibility will be controlled for ALL levels of the assembly, no matter how deep." + Chr(10) + Chr(10) + "If unticked, component visibility for only the top level components in the assembly will be set...")
            .SetToolTip(Me.CheckBoxPartsAndAssemblies, "If ticked, component visibility will be controlled for part files AND (sub)assembly files." + Chr(10) + Chr(10) + "If unticked, component visibility will be controlled for part files ONLY...")
            .SetToolTip(Me.CheckBoxIgnoreCase, "If ticked, property values will be compared whilst ignoring case:" + Chr(10) + "...i.e. parts with an iProperty value of 'Steel' and parts with an iProperty value of 'steel' would be placed into the same view rep..." + Chr(10) + Chr(10) + "If unticked, 'Steel' and 'steel' parts would be placed in separate view representations....")
            .SetToolTip(Me.ButtonGetProps, "Allows selection of any part within the assembly." + Chr(10) + "The dropdown list above will be populated with all of the custom iProperties (as well as all the standard iProperties) found in the selected part...")
            .SetToolTip(Me.ButtonMainAddSingle, "Allows creation of a single view representation, using 1 or 2 iProperties as the criteria for visibility." & Chr(10) & "Use the dropdowns to define the criteria for whether a component should be made visible or not." & Chr(10) & Chr(10) & "For instance, you could create a view representation for only components with Part Number iProperty containing '600' and Description iProperty containing ‘Plate’ to be visible")
            .SetToolTip(Me.ButtonMainAddMultiple, "Allows creation of multiple view representations, based on a single iProperty." & Chr(10) & Chr(10) & "One view representation will be created for each value of the selected iProperty that exists in the assembly, and only the components" & Chr(10) & "with that specific value will be made visible in it." & Chr(10) & Chr(10) & "For instance, if the 'Appearance' property is selected, one view rep will be created for each appearance that is found in the assembly. " & Chr(10) & "i.e. all the ‘White’, ‘Polished Steel’, ‘Racing Green’ and ‘Anodized Blue’ components will each be sorted and visible only in their own view rep")
            .SetToolTip(Me.ButtonMainAddBOM, "Allows creation of a separate view representation for each row in the structured Bill of Materials (BOM)" & Chr(10) & Chr(10) & "This will respect any BOM row merging settings that are currently active, as well as any children of Phantom sub-assemblies that" & Chr(10) & "are currently 'promoted' into the top level of the BOM." + Chr(10) & Chr(10) + "Note that only the top level components in the assembly BOM are processed, therefore ensure that 'Parts and Assemblies' option is ticked if" & Chr(10) & "top level sub-assemblies should be included" & Chr(10) & Chr(10) & "Please also see the 'More Options' dialogue box for further settings...")

        End With

    End Sub
    Private Sub MakeOptionsVisible(Visible As Boolean)
        CheckBoxIgnoreCase.Visible = Visible
        CheckBoxAllLevels.Visible = Visible
        CheckBoxPartsAndAssemblies.Visible = Visible
        GroupBox1.Visible = Visible
    End Sub
    ''' <summary>
    ''' Allows at most one BOM row. If any row's attribute text contains "BOM", the button is shown
    ''' but disabled; otherwise it is shown and enabled. It is Shared so that ApplyFromForm can run
    ''' it on the grid and button it was given. The late-bound Contains call needs a non-null
    ''' AttrText in every row.
    ''' </summary>
    Public Shared Sub CheckIfBOMReps(DGV1 As DataGridView, ByRef ButtonAddBOM As Button)

        Dim BOMDone As Boolean = False
        For Each Row As DataGridViewRow In DGV1.Rows
            If Row.Cells("AttrText").Value.Contains("BOM") Then
                ButtonAddBOM.Visible = True
                ButtonAddBOM.Enabled = False
                BOMDone = True
                Exit For
            End If
        Next
        If Not BOMDone Then
            ButtonAddBOM.Visible = True
            ButtonAddBOM.Enabled = True
        End If

    End Sub
    Private Sub MakeAllControlsInvisible()

        GroupBox1.Visible = False

        ComboProperty1.Visible = False
        ComboProperty2.Visible = False
        ComboContBegins1.Visible = False
        ComboContBegins2.Visible = False
        ButtonStartAgain.Visible = False
        ButtonDoneLine1.Visible = False
        ButtonDoneLine2.Visible = False

        TextValueEntry1.Visible = False
        TextValueEntry2.Visible = False
        ButtonAnd.Visible = False
        ButtonOr.Visible = False
        LabelAdvice.Visible = False

        CheckBoxPropsWithValuesOnly.Visible = False

    End Sub
    Private Sub MakeAllControlsVisible()

        GroupBox1.Visible = True

        ComboProperty1.Visible = True
        ComboContBegins1.Visible = True
        TextValueEntry1.Visible = True
        ButtonDoneLine1.Visible = True

        ComboProperty2.Visible = True
        ComboContBegins2.Visible = True
        TextValueEntry2.Visible = True

        ButtonAnd.Visible = True
        ButtonOr.Visible = True
        ButtonGetProps.Visible = True

        CheckBoxIgnoreCase.Visible = True
        CheckBoxPropsWithValuesOnly.Visible = True
        LabelAdvice.Visible = True

        'Options from form
        CheckBoxIgnoreCase.Visible = True
        CheckBoxPropsWithValuesOnly.Visible = True
        CheckBoxAllLevels.Visible = True
        CheckBoxPartsAndAssemblies.Visible = True

    End Sub
    ''' <summary>
    ''' Loads a row for each existing view rep carrying AttributeSetName, and creates the
    ''' work-in-progress rep that generation later reuses. The rows loaded here are ticked, numbered
    ''' and left non-bold, so HasRowBeenGenerated treats them as generated.
    ''' </summary>
    Private Sub ApplyToForm(oDoc As AssemblyDocument)

        Dim oMgr As RepresentationsManager = oDoc.ComponentDefinition.RepresentationsManager
        Dim oViewReps As DesignViewRepresentations = oMgr.DesignViewRepresentations
        Dim oViewRep As DesignViewRepresentation

        Dim CurrentAttrs As New List(Of String)
        ' Read before CreateWIPVR, so the rep that was active beforehand can be reactivated by
        ' name right after the temporary one is made.
        CurrViewRepName = oMgr.ActiveDesignViewRepresentation.Name

        'Transaction to create work-in-progress view rep - default position....
        Dim oTrans As Transaction = Nothing
        If TestMode = False Then
            oTrans = CreateUpdateCentral.PerformanceStartAsm(invApp, oDoc, Title + "Pre", False)
        End If

        'Create WIP ViewRep and activate it
        CreateUpdateCentral.CreateWIPVR(oViewReps, oMgr, WIPViewRepName)
        oViewReps(CurrViewRepName).Activate()

        'Delete all Autogenerated representations once they are no longer needed 
        If TestMode = False Then
            CreateUpdateCentral.PerformanceFinishAsm(invApp, oDoc, oTrans, False)
        End If

        'Loop through existing ViewReps - populate form list with existing view reps
        Dim BOMDone As Boolean = False
        ' The dictionary keys are view rep names; each key is looked up in oViewReps by name.
        Dim ViewrepNamesD As Dictionary(Of String, Byte) = QuickUpdate.CreateListOfViewReps(oViewReps)

        For Each oKeyValuePair In ViewrepNamesD

            oViewRep = oViewReps(oKeyValuePair.Key)

            If oViewRep.AttributeSets.NameIsUsed(AttributeSetName) Then
                ' Only the first attribute in the set is read; it holds the whole encoded string.
                Dim TrueAttr As String = oViewRep.AttributeSets(AttributeSetName)(1).Value
                Dim DescText As String
                Dim AttrText As String

                ' CurrentAttrs keeps per-value rows to one per property. For example, "Material is
                ' Steel" and "Material is Brass" carry the same string, so only the first adds a
                ' row. Single rows are not recorded here because each has its own rep name.
                If Not CurrentAttrs.Contains(TrueAttr) Then
                    'Determine what type of row
                    If TrueAttr.EndsWith("^Value]") Then
                        ' Per-value rep names take the form "<property> is <value>". The text
                        ' before the first " is" gives the property, so "Material is Steel"
                        ' becomes "Material" with the description "Material - Representation For
                        ' Each Value".
                        AttrText = Strings.Left(oViewRep.Name, oViewRep.Name.IndexOf(" is"))
                        DescText = AttrText + " - Representation For Each Value"
                        DataGridView1.Rows.Add(True, DataGridView1.Rows.Count + 1, DescText, TrueAttr)
                        CurrentAttrs.Add(TrueAttr)
                    ElseIf TrueAttr = BOMAttr Then
                        ' All BOM reps share BOMAttr; BOMDone lets only the first one add a row.
                        DescText = BOMAttrText
                        If Not BOMDone Then
                            DataGridView1.Rows.Add(True, DataGridView1.Rows.Count + 1, DescText, TrueAttr)
                            BOMDone = True
                        End If
                    Else
                        ' A single row's description is the rep name itself, and DeleteFromForm,
                        ' ApplyFromForm and ButtonViewCurrent_Click find the rep by that name.
                        AttrText = oViewRep.Name
                        DescText = AttrText
                        DataGridView1.Rows.Add(True, DataGridView1.Rows.Count + 1, DescText, TrueAttr)
                    End If

                End If

            End If

        Next

    End Sub
    ''' <summary>
    ''' Returns the sorted property names for the drop-down and rebuilds PropDictInitial and
    ''' PropDictFull. The first pass takes only the standard names, from every set except one. The
    ''' second pass takes every property of that one set by Name. When CheckBoxPropsWithValuesOnly
    ''' is ticked, only properties with non-empty values are listed.
    ''' </summary>
    Private Function PopulatePropsList(oDef As ComponentDefinition) As String()

        Dim ChosenDef As Boolean = True

        Dim oSets As Inventor.PropertySets

        ' A virtual component's property sets are read from its definition; all others are read
        ' from the definition's document.
        If TypeOf (oDef) Is VirtualComponentDefinition Then
            oSets = oDef.PropertySets

            If includeVirtual = False Then
                MsgBox("You can pick from the list of properties in this virtual component" + Chr(10) + "However be aware that your options are currently set to ignore virtual components for actual view representation creation" + Chr(10) + Chr(10) + "Please switch this option on if desired", , Title)
            End If

        Else
            oSets = oDef.Document.PropertySets
        End If
        PropDictFull.Clear()
        Dim PropList As New List(Of String)
        Dim oSet As PropertySet
        Dim oProp As Inventor.Property

        PropDictInitial.Clear()
        ' Keys are the display names accepted from the sets in the first pass, and values are the
        ' internal names of their sets.
        PropDictInitial.Add("Appearance", "{32853F0F-3444-11D1-9E93-0060B03C1CA6}")
        PropDictInitial.Add("Description", "{32853F0F-3444-11D1-9E93-0060B03C1CA6}")
        PropDictInitial.Add("Designer", "{32853F0F-3444-11D1-9E93-0060B03C1CA6}")
        PropDictInitial.Add("Material", "{32853F0F-3444-11D1-9E93-0060B03C1CA6}")
        PropDictInitial.Add("Part Number", "{32853F0F-3444-11D1-9E93-0060B03C1CA6}")
        PropDictInitial.Add("Project", "{32853F0F-3444-11D1-9E93-0060B03C1CA6}")
        PropDictInitial.Add("Stock Number", "{32853F0F-3444-11D1-9E93-0060B03C1CA6}")
        PropDictInitial.Add("Vendor", "{32853F0F-3444-11D1-9E93-0060B03C1CA6}")

        PropDictInitial.Add("Author", "{F29F85E0-4FF9-1068-AB91-08002B27B3D9}")
        PropDictInitial.Add("Comments", "{F29F85E0-4FF9-1068-AB91-08002B27B3D9}")
        PropDictInitial.Add("Keywords", "{F29F85E0-4FF9-1068-AB91-08002B27B3D9}")
        PropDictInitial.Add("Revision Number", "{F29F85E0-4FF9-1068-AB91-08002B27B3D9}")
        PropDictInitial.Add("Title", "{F29F85E0-4FF9-1068-AB91-08002B27B3D9}")

        PropDictInitial.Add("Category", "{D5CDD502-2E9C-101B-9397-08002B2CF9AE}")

        ' The first set that yields a given name wins, because of the ContainsKey test on
        ' PropDictFull.
        For Each oSet In oSets

            If oSet.InternalName <> "{D5CDD505-2E9C-101B-9397-08002B2CF9AE}" Then

                ' The inner comparison with ChosenDef, which is True, repeats the Case True
                ' condition.
                Select Case CheckBoxPropsWithValuesOnly.Checked
                    Case True
                        If CheckBoxPropsWithValuesOnly.Checked = ChosenDef Then
                            For Each oProp In oSet
                                If PropDictInitial.ContainsKey(oProp.DisplayName) Then
                                    ' Len of an empty or Nothing value is 0, so properties without
                                    ' a value are dropped in this mode.
                                    If Len(oProp.Value) > 0 Then
                                        If Not PropDictFull.ContainsKey(oProp.DisplayName) Then
                                            PropList.Add(oProp.DisplayName)
                                            PropDictFull.Add(oProp.DisplayName, oSet.InternalName)
                                        End If
                                    End If
                                End If
                            Next
                        End If

                    Case Else
                        For Each oProp In oSet
                            If PropDictInitial.ContainsKey(oProp.DisplayName) Then
                                If Not PropDictFull.ContainsKey(oProp.DisplayName) Then
                                    PropList.Add(oProp.DisplayName)
                                    PropDictFull.Add(oProp.DisplayName, oSet.InternalName)
                                End If
                            End If
                        Next
                End Select

            End If

        Next

        ' The set skipped in the first pass is read here by internal name, outside any Try, so
        ' that set must exist in oSets.
        oSet = oSets.Item("{D5CDD505-2E9C-101B-9397-08002B2CF9AE}")

        For i = 1 To oSet.Count
            ' The Try is per property. A value that cannot be turned into a String, or a Nothing
            ' value reaching .Length in values-only mode, throws, and only that property is
            ' skipped.
            Try
                Dim PropName As String = oSet.Item(i).Name
                Dim PropValue As String = oSet.Item(i).Value

                Select Case CheckBoxPropsWithValuesOnly.Checked
                    Case True
                        If CheckBoxPropsWithValuesOnly.Checked = ChosenDef Then
                            If PropValue.Length > 0 Then
                                If TypeOf PropValue Is String Then
                                    If Not PropDictFull.ContainsKey(PropName) Then
                                        PropList.Add(PropName)
                                        PropDictFull.Add(PropName, oSet.InternalName)
                                    End If
                                End If
                            End If
                        End If

                    Case Else ' Checkbox false
                        ' After assignment to a String variable, this test is False only for
                        ' Nothing, so properties without a value are left out here too.
                        If TypeOf PropValue Is String Then 'Make sure only String Properties (i.e. not images) are searched...
                            If Not PropDictFull.ContainsKey(PropName) Then
                                PropList.Add(PropName)
                                PropDictFull.Add(PropName, oSet.InternalName)
                            End If
                        End If

                End Select

            Catch
            End Try
        Next

        ' Sorting affects only the drop-down order; PropDictFull keeps the order in which names
        ' were found.
        PropList.Sort()
        Return PropList.ToArray
    End Function
    ''' <summary>
    ''' The form is hidden while Inventor's Pick waits, so the user can select in the graphics
    ''' window. Finally shows it again on every path, and an exception from Pick ends the handler.
    ''' The leaf-occurrence filter restricts the choice to parts, and a Nothing result leaves the
    ''' list unchanged.
    ''' </summary>
    Private Sub ButtonGetProps_Click(sender As Object, e As EventArgs) Handles ButtonGetProps.Click

        'Pick from ActiveDoc
        Dim oOcc As ComponentOccurrence
        Me.Visible = False
        Try
            oOcc = DirectCast(invApp.CommandManager.Pick(SelectionFilterEnum.kAssemblyLeafOccurrenceFilter, "Pick Part to Fill iProperty List"), ComponentOccurrence)
        Catch
            Me.Visible = True
            Exit Sub
        Finally
            Me.Visible = True
        End Try
        If IsNothing(oOcc) = False Then

            ' The picked occurrence's definition may be virtual, which PopulatePropsList handles
            ' separately.
            Dim oOccDef As ComponentDefinition = oOcc.Definition
            Dim StringArray() As String = PopulatePropsList(oOccDef)
            ComboProperty1.Items.Clear()
            ComboProperty1.Items.AddRange(StringArray)
            ComboProperty1.Text = "Part Number"
        End If

    End Sub

    Private Sub ButtonAnd_Click(sender As Object, e As EventArgs) Handles ButtonAnd.Click

        If CheckMultClash() Then Exit Sub

        ComboProperty2.Items.Clear()
        For Each StrItem As String In ComboProperty1.Items
            ComboProperty2.Items.Add(StrItem)
        Next

        ' The builder now holds, for example,
        ' "[Prop1=Part^Number][Prop1Set=…][Cont1=Contains][Val1=600][AndOr=and]".
        Line1EntryStrings(ComboProperty1.Text, ComboContBegins1.Text, TextValueEntry1.Text, "and")

        SetFirstRow(False)
        SetSecondRow(True)

        ButtonGetProps.Enabled = False
        CheckBoxPropsWithValuesOnly.Enabled = False

        ButtonStartAgain.Visible = True
        ButtonDoneLine1.Visible = False
        ButtonDoneLine2.Visible = True
        ' Hiding Or leaves only And visible. ClearSecondLineForReEntry and the two illogical-line
        ' checks read ButtonAnd.Visible later to know which conjunction was chosen.
        ButtonOr.Visible = False

        SetInitialValsLine2()
        HighlightText2()

    End Sub

    Private Sub ButtonOr_Click(sender As Object, e As EventArgs) Handles ButtonOr.Click

        If CheckMultClash() Then Exit Sub

        ComboProperty2.Items.Clear()
        For Each StrItem As String In ComboProperty1.Items
            ComboProperty2.Items.Add(StrItem)
        Next

        Line1EntryStrings(ComboProperty1.Text, ComboContBegins1.Text, TextValueEntry1.Text, "Or")

        SetFirstRow(False)
        SetSecondRow(True)

        ButtonGetProps.Enabled = False
        CheckBoxPropsWithValuesOnly.Enabled = False

        ButtonStartAgain.Visible = True
        ButtonDoneLine1.Visible = False
        ButtonDoneLine2.Visible = True
        ' The mirror of ButtonAnd_Click: And is hidden, so ButtonAnd.Visible being False marks an
        ' "Or" entry.
        ButtonAnd.Visible = False

        SetInitialValsLine2()
        HighlightText2()

    End Sub

    Sub HighlightText1()
        TextValueEntry1.SelectAll()
        TextValueEntry1.HideSelection = False
    End Sub
    Private Sub HighlightText2()
        TextValueEntry2.Select()
        TextValueEntry2.SelectionStart = 0
        TextValueEntry2.SelectionLength = TextValueEntry2.Text.Length
        ' Clears any red warning left by CheckEntryLine2.
        TextValueEntry2.BackColor = SystemColors.Window
    End Sub

    ''' <summary>
    ''' Exists and Does Not Exist need no value, so they pass at once. Otherwise the placeholder, an
    ''' empty box or the warning text fails: the box turns red and shows "Please Enter!". Writing
    ''' that text raises TextChanged, which calls this again, but the text is then unchanged, so it
    ''' settles.
    ''' </summary>
    Private Function CheckEntryLine1() As Boolean

        If ComboContBegins1.Text = "Exists" OrElse ComboContBegins1.Text = "Does Not Exist" Then
            Return True
        End If

        If TextValueEntry1.Text = "Type Value Here" OrElse TextValueEntry1.Text.Length = 0 OrElse
            TextValueEntry1.Text = "Please Enter!" Then
            TextValueEntry1.BackColor = Color.IndianRed
            TextValueEntry1.Text = "Please Enter!"
            Return False
        Else
            TextValueEntry1.BackColor = SystemColors.Window
            Return True
        End If

    End Function
    Private Function CheckEntryLine2() As Boolean

        If TextValueEntry2.Text = "Type Value Here" OrElse TextValueEntry2.Text.Length = 0 OrElse
            TextValueEntry2.Text = "Please Enter!" Then
            TextValueEntry2.BackColor = Color.IndianRed
            TextValueEntry2.Text = "Please Enter!"
            Return False
        Else
            TextValueEntry2.BackColor = SystemColors.Window
            Return True
        End If

    End Function

    Private Sub TextValueEntry1_TextChanged(sender As Object, e As EventArgs) Handles TextValueEntry1.TextChanged
        CheckAllLine1()
    End Sub
    ''' <summary>
    ''' CheckExistsDoesNotExist sets the buttons from the condition first; when the text is not the
    ''' placeholder, validation then decides. For example, Contains with "600" enables And, Or and
    ''' Done, while Contains with an empty box disables them and shows the warning.
    ''' </summary>
    Private Sub CheckAllLine1()
        CheckExistsDoesNotExist()
        If Not TextValueEntry1.Text = "Type Value Here" Then
            If CheckEntryLine1() Then
                ButtonAnd.Enabled = True
                ButtonOr.Enabled = True
                ButtonDoneLine1.Enabled = True
            Else
                ButtonAnd.Enabled = False
                ButtonOr.Enabled = False
                ButtonDoneLine1.Enabled = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Existence conditions disable the value box and allow finishing at once; any other condition
    ''' disables the buttons until CheckAllLine1 finds a valid value.
    ''' </summary>
    Private Sub CheckExistsDoesNotExist()
        If ComboContBegins1.Text = "Exists" OrElse ComboContBegins1.Text = "Does Not Exist" Then
            TextValueEntry1.Enabled = False
            ButtonAnd.Enabled = True
            ButtonOr.Enabled = True
            ButtonDoneLine1.Enabled = True
        Else
            TextValueEntry1.Enabled = True
            ButtonAnd.Enabled = False
            ButtonOr.Enabled = False
            ButtonDoneLine1.Enabled = False
        End If
    End Sub

    Private Sub TextValueEntry2_TextChanged(sender As Object, e As EventArgs) Handles TextValueEntry2.TextChanged
        If TextValueEntry2.Text = "Type Value Here" OrElse Not CheckEntryLine2() Then
            ButtonDoneLine2.Enabled = False
        Else
            ButtonDoneLine2.Enabled = True
        End If

    End Sub

    Sub SetSecondRow(YesOrNo As Boolean)
        ButtonStartAgain.Visible = YesOrNo
        ComboProperty2.Enabled = YesOrNo
        ComboContBegins2.Enabled = YesOrNo
        TextValueEntry2.Enabled = YesOrNo
    End Sub
    ''' <summary>
    ''' And and Or are disabled whatever the argument; CheckAllLine1 enables them again once a valid
    ''' value is typed.
    ''' </summary>
    Sub SetFirstRow(YesOrNo As Boolean)
        ComboProperty1.Enabled = YesOrNo
        ComboContBegins1.Enabled = YesOrNo
        TextValueEntry1.Enabled = YesOrNo
        ButtonAnd.Enabled = False
        ButtonOr.Enabled = False
        ButtonGetProps.Enabled = True

    End Sub
    ''' <summary>
    ''' V1 is the property display name, V2 the condition, V3 the value and V4 the conjunction or
    ''' "". Spaces become "^", and each part is wrapped as [Key=Value]. ConvAttrToReadable and
    ''' BuildListofQueryDict split on brackets and "=", so values must not contain "[", "]" or "=".
    ''' </summary>
    Sub Line1EntryStrings(V1 As String, V2 As String, V3 As String, V4 As String)

        Dim V1Set As String = ""
        Try
            ' A name typed in that is not in PropDictFull triggers the message and leaves Prop1Set
            ' empty.
            V1Set = PropDictFull(V1)
        Catch
            MsgBox("PropDictFull doesn't contain the correct property!!!", , Title)
        End Try

        AttrStringBuilder.Append("[Prop1=" + V1.Replace(" ", "^") + "]")
        AttrStringBuilder.Append("[Prop1Set=" & V1Set & "]")
        'Only attach 2nd,3rd and 4th lines if NOT MULTIPLE
        If ButtonMainAddMultiple.Enabled Then
            ' An enabled Add Multiple button means another mode is active, so the full criteria
            ' line is written.
            AttrStringBuilder.Append("[Cont1=" + V2.Replace(" ", "^") + "]")
            ' Existence conditions have no value field.
            If Not V2 = "Exists" AndAlso Not V2 = "Does Not Exist" Then
                AttrStringBuilder.Append("[Val1=" + V3.Replace(" ", "^") + "]")
            End If
            If Not V4 = "" Then
                AttrStringBuilder.Append("[AndOr=" + V4 + "]")
            End If
        Else
            ' In per-value mode only the property and this fixed marker are stored; for
            ' "Appearance" the string ends "[Cont1=-^Representation^For^Each^Value]", which
            ' IsItMultipleRow detects by its "^Value]" ending.
            AttrStringBuilder.Append("[Cont1=-^Representation^For^Each^Value]")
        End If

    End Sub
    Sub Line2EntryStrings(V1 As String, V2 As String, V3 As String)

        Dim V1Set As String = ""
        Try
            V1Set = PropDictFull(V1)
        Catch
            MsgBox("PropDictFull doesn't contain the correct property!!!", , Title)
        End Try

        AttrStringBuilder.Append("[Prop2=" + V1.Replace(" ", "^") + "]")
        AttrStringBuilder.Append("[Prop2Set=" & V1Set & "]")
        AttrStringBuilder.Append("[Cont2=" + V2.Replace(" ", "^") + "]")
        If Not V2 = "Exists" AndAlso Not V2 = "Does Not Exist" Then
            AttrStringBuilder.Append("[Val2=" + V3.Replace(" ", "^") + "]")
        End If

    End Sub

    Sub RemoveLine2EntryStrings(V1 As String, V2 As String, V3 As String)
    End Sub
    ''' <summary>
    ''' The list is always rebuilt from the active assembly, so a list taken from a picked part is
    ''' replaced.
    ''' </summary>
    Private Sub PropsWithValuesOnly_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxPropsWithValuesOnly.CheckedChanged

        PropsWithValuesOnly = CBool(sender.checked)

        Dim oAssyDef As AssemblyComponentDefinition = invApp.ActiveEditDocument.ComponentDefinition
        Dim StringArray() As String = PopulatePropsList(oAssyDef)
        ComboProperty1.Items.Clear()
        ComboProperty1.Items.AddRange(StringArray)
        ComboProperty1.Text = "Part Number"

    End Sub
    Sub SetInitialValsLine1()
        TextValueEntry1.Text = "Type Value Here"
        ButtonAnd.Visible = True
        ButtonOr.Visible = True
        ButtonDoneLine1.Visible = True
        ButtonDoneLine2.Visible = False
        CheckBoxPropsWithValuesOnly.Enabled = True
        CheckExistsDoesNotExist()
        TextValueEntry2.Text = "-"
        ButtonStartAgain.Visible = False
    End Sub
    Sub SetInitialValsLine2()
        ComboProperty2.Text = ComboProperty1.Text
        ComboContBegins2.Text = ComboContBegins1.Text
        TextValueEntry2.Text = "Type Value Here"
        ComboProperty2.BackColor = SystemColors.Window
        ComboContBegins2.BackColor = SystemColors.Window
        ComboContBegins2.Text = ComboContBegins1.Text
        TextValueEntry2.Select()
        If ComboContBegins2.Text = "Exists" OrElse ComboContBegins2.Text = "Does Not Exist" Then
            ButtonDoneLine2.Enabled = True
        Else
            ButtonDoneLine2.Enabled = False
        End If
    End Sub
    Private Sub ComboContBegins1_TextChanged(sender As Object, e As EventArgs) Handles ComboContBegins1.TextChanged

    End Sub

    Private Sub ButtonDoneLine1_Click(sender As Object, e As EventArgs) Handles ButtonDoneLine1.Click

        'Check a valid line has been entered and that not clashing with MultipleViewRep property
        If CheckEntryLine1() OrElse Not ButtonMainAddMultiple.Enabled Then
            ' In per-value mode no value is required, so the line is recorded even when
            ' CheckEntryLine1 fails.
            Line1EntryStrings(ComboProperty1.Text, ComboContBegins1.Text, TextValueEntry1.Text, "")
        End If

        ' An exact match against every row's AttrText rejects duplicates; the builder is cleared
        ' so the user can start again.
        If RowAlreadyExists("AttrText", AttrStringBuilder.ToString) Then
            MsgBox("This view rep already exists! - Please try again...", , Title)
            TextValueEntry1.Select()
            HighlightText1()
            AttrStringBuilder.Clear()
            Exit Sub
        End If

        ' The string is built before this check, and CheckMultClash clears the builder itself when
        ' there is a clash.
        If CheckMultClash() Then Exit Sub

        Dim Attrstring As String = AttrStringBuilder.ToString
        Dim Descstring As String = ConvAttrToReadable(Attrstring)
        ' The values are the tick (1), the next row number, the readable text and the encoded
        ' string. For example, "[Prop1=Part^Number][Prop1Set=…][Cont1=Contains][Val1=600]" is
        ' shown as "Part Number Contains 600".
        DataGridView1.Rows.Add(1, DataGridView1.Rows.Count + 1, Descstring, Attrstring)
        ' Bold marks the row as not yet generated, for ButtonCancel_Click and HasRowBeenGenerated.
        MakeGVRowBold()

        MultipleViewRepCreation.MakeGVRowTicked(DataGridView1)

        ' The builder must be empty before the next row is entered.
        AttrStringBuilder.Clear()

        SetInitialValsLine1()
        TextValueEntry1.Select()
        HighlightText1()
        CheckExistsDoesNotExist()

        ' Covers the case where this is the second row.
        If DataGridView1.RowCount > 1 Then
            CheckboxSelectAll.Visible = True
        End If

    End Sub
    Private Sub ButtonDoneLine2_Click(sender As Object, e As EventArgs) Handles ButtonDoneLine2.Click

        Line2EntryStrings(ComboProperty2.Text, ComboContBegins2.Text, TextValueEntry2.Text)

        'Check that a vr with these attributes doesn't already exist
        If RowAlreadyExists("AttrText", AttrStringBuilder.ToString) Then
            MsgBox("This view rep already exists! - Please try again...", , Title)
            ClearSecondLineForReEntry()
            Exit Sub
        End If

        'Check first and second line are identical
        If FirstAndSecondLineIdentical() Then
            MsgBox("The first and second line are identical! - Please try again...", , Title)
            ClearSecondLineForReEntry()
            Exit Sub
        End If

        'Also check for conflicting line entries
        If FirstAndSecondLineDefIllogical() Then
            MsgBox("First and second line conflict with each other - Please try again...", , Title)
            ClearSecondLineForReEntry()
            Exit Sub
        End If

        'Also check for possible conflicting line entries
        If FirstAndSecondLinePossIllogical() Then
            MsgBox("First and second line are duplicates: possible conflict - Please try again...", , Title)
            ClearSecondLineForReEntry()
            Exit Sub
        End If


        'Check that new row doesn't clash with property already present in a Multiple View row
        If Not ButtonMainAddMultiple.Enabled Then
            If AddMultipleClashCheck(ComboProperty2.Text, True) Then
                MsgBox("This entry is not allowed - view representations are already being " + Chr(10) + "managed for the '" + ComboProperty2.Text + "' property." + Chr(10) + "Please either: " + Chr(10) + Chr(10) + "a) Delete existing rows that reference this property and try again..." + Chr(10) + Chr(10) + "Or..." + Chr(10) + Chr(10) + "b) Choose another property to create view representations for...", , Title)
                ClearSecondLineForReEntry()
                Exit Sub
            End If
        Else
            If AddMultipleClashCheck(ComboProperty2.Text, False) Then
                MsgBox("This entry is not allowed - view representations are already being " + Chr(10) + "managed for the '" + ComboProperty2.Text + "' property." + Chr(10) + "Please either: " + Chr(10) + Chr(10) + "a) Delete existing rows that reference the '" + ComboProperty2.Text + "' property and try again..." + Chr(10) + Chr(10) + "Or..." + Chr(10) + Chr(10) + "b) Choose another property to create view representations for...", , Title)
                ClearSecondLineForReEntry()
                Exit Sub
            End If
        End If

        'Add line to listview
        Dim Attrstring As String = AttrStringBuilder.ToString
        ' For example, Part Number Contains 600 And Description Contains Plate is shown as "Part
        ' Number Contains 600 and Description Contains Plate".
        Dim Descstring As String = ConvAttrToReadable(Attrstring)

        ' Added as strings, with "1" as the tick value.
        Dim newRow As String() = New String() {CStr(1), CStr(DataGridView1.Rows.Count + 1), Descstring, Attrstring}
        DataGridView1.Rows.Add(newRow)
        MakeGVRowBold()

        MultipleViewRepCreation.MakeGVRowTicked(DataGridView1)

        ' Builder cleared and both lines reset for the next entry.
        AttrStringBuilder.Clear()

        SetSecondRow(False)
        SetFirstRow(True)
        CheckEntryLine1()

        SetInitialValsLine1()
        HighlightText1()
        TextValueEntry1.Focus()


    End Sub

    Function CheckMultClash() As Boolean
        'If "Add Multiples...." is already being used for a property (e.g. Apperance), don't allow the same property 
        'to be used again.

        If Not ButtonMainAddMultiple.Enabled Then
            If AddMultipleClashCheck(ComboProperty1.Text, True) Then
                MsgBox("This entry is not allowed - view representations are already being " + Chr(10) + "managed for the '" + ComboProperty1.Text + "' property." + Chr(10) + "Please either: " + Chr(10) + Chr(10) + "a) Delete existing rows that reference the '" + ComboProperty1.Text + "' property and try again..." + Chr(10) + Chr(10) + "Or..." + Chr(10) + Chr(10) + "b) Choose another property to create view representations for...", , Title)
                ' Clearing here means callers can exit without touching the builder.
                AttrStringBuilder.Clear()
                SetInitialValsLine1()
                ButtonDoneLine1.Enabled = True
                Return True
            End If
        Else

            If AddMultipleClashCheck(ComboProperty1.Text, False) Then
                MsgBox("This entry is not allowed - view representations are already being " + Chr(10) + "managed for the '" + ComboProperty1.Text + "' property." + Chr(10) + "Please either: " + Chr(10) + Chr(10) + "a) Delete existing rows that reference the '" + ComboProperty1.Text + "' property and try again..." + Chr(10) + Chr(10) + "Or..." + Chr(10) + Chr(10) + "b) Choose another property to create view representations for...", , Title)
                AttrStringBuilder.Clear()
                SetInitialValsLine1()
                ButtonDoneLine1.Enabled = True
                Return True
            End If

        End If

        Return False

    End Function
    ''' <summary>
    ''' Spaces become "^" and "]" is appended, so "Part Number" is searched as "Part^Number]". That
    ''' matches the end of any bracketed field whose value ends with the name. With
    ''' CurrRowIsAddMultiple False, only rows containing "^Representation^", the per-value marker,
    ''' are searched.
    ''' </summary>
    Private Function AddMultipleClashCheck(PrePropName As String, CurrRowIsAddMultiple As Boolean) As Boolean

        Dim PropName As String = PrePropName.Replace(" ", "^")

        For Each Row As DataGridViewRow In DataGridView1.Rows
            Dim AttrText As String = CStr(Row.Cells("AttrText").Value)
            If CurrRowIsAddMultiple Then
                If AttrText.Contains(PropName + "]") Then
                    Return True
                End If
            Else
                If AttrText.Contains("^Representation^") Then
                    If AttrText.Contains(PropName + "]") Then
                        Return True
                    End If
                End If
            End If
        Next
        Return False
    End Function

    Private Sub ButtonStartAgain_Click(sender As Object, e As EventArgs) Handles ButtonStartAgain.Click
        SetFirstRow(True)
        SetSecondRow(False)
        AttrStringBuilder.Clear()
        SetInitialValsLine1()
        CheckExistsDoesNotExist()
    End Sub
    ''' <summary>
    ''' Drops the Prop1Set and Prop2Set fields, joins the remaining values with spaces, and turns
    ''' "^" back into spaces. For example, "[Prop1=Material][Prop1Set=…][Cont1=Equals][Val1=Steel]"
    ''' becomes "Material Equals Steel".
    ''' </summary>
    Private Function ConvAttrToReadable(AttrString As String) As String
        Dim AttrArray() As String = AttrString.Split(New Char() {"["c, "]"c}, StringSplitOptions.RemoveEmptyEntries)
        ' Each key must be unique, or ToDictionary throws. A value containing "=" keeps only the
        ' text before it.
        Dim AttrDictstr = (From x In AttrArray
                           Select x.Split("="c)).ToDictionary(Function(i) i(0), Function(i) i(1))

        Dim retStringBuilder As New Text.StringBuilder
        For Each Pair In AttrDictstr
            ' Values are joined in the order the dictionary enumerates them, which is the order of
            ' the brackets in the string.
            If Pair.Key <> "Prop1Set" AndAlso Pair.Key <> "Prop2Set" Then 'Don't want these lines in the text version...
                retStringBuilder.Append(Pair.Value)
                retStringBuilder.Append(" ")
            End If
        Next
        Dim retstring As String = retStringBuilder.ToString
        retstring = retstring.Replace("^", " ").TrimEnd()

        Return retstring

    End Function
    ''' <summary>
    ''' The late-bound "=" compares each cell's value with the search text.
    ''' </summary>
    Function RowAlreadyExists(columnName As String, searchValue As String) As Boolean

        For Each Row As DataGridViewRow In DataGridView1.Rows
            If Row.Cells(columnName).Value = searchValue Then
                Return True
            End If
        Next

        Return False

    End Function
    ''' <summary>
    ''' Under "and", one property that must equal two different values can match nothing. Material
    ''' Equals Steel and Material Equals Brass is rejected, while Material Equals Steel with Or is
    ''' allowed.
    ''' </summary>
    Private Function FirstAndSecondLineDefIllogical()
        If ComboProperty1.SelectedItem = ComboProperty2.SelectedItem Then
            If ComboContBegins1.SelectedItem = "Equals" AndAlso ComboContBegins2.SelectedItem = "Equals" AndAlso ButtonAnd.Visible Then
                If TextValueEntry1.Text <> TextValueEntry2.Text Then
                    Return True
                End If
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Under "and", two Begins With or two Ends With conditions on the same property are rejected
    ''' as likely conflicts, whatever the values.
    ''' </summary>
    Private Function FirstAndSecondLinePossIllogical()
        If ComboProperty1.SelectedItem = ComboProperty2.SelectedItem AndAlso
            ComboContBegins1.SelectedItem = "Begins With" AndAlso ComboContBegins2.SelectedItem = "Begins With" AndAlso ButtonAnd.Visible Then
            Return True
        ElseIf ComboProperty1.SelectedItem = ComboProperty2.SelectedItem AndAlso
            ComboContBegins1.SelectedItem = "Ends With" AndAlso ComboContBegins2.SelectedItem = "Ends With" AndAlso ButtonAnd.Visible Then
            Return True
        End If
        Return False
    End Function
    Private Function FirstAndSecondLineIdentical()

        'Check all lines are differernt
        Dim str1 As String
        Dim str2 As String
        ' The parts are joined without a separator and compared case-sensitively, so "Steel" and
        ' "steel" are treated as different lines.
        str1 = ComboProperty1.SelectedItem & ComboContBegins1.SelectedItem & TextValueEntry1.Text
        str2 = ComboProperty2.SelectedItem & ComboContBegins2.SelectedItem & TextValueEntry2.Text
        If String.Compare(str1, str2) = 0 Then Return True
        Return False
    End Function

    Private Sub ComboContBegins1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboContBegins1.SelectedIndexChanged
        CheckAllLine1()
    End Sub
    Private Sub ClearSecondLineForReEntry()
        AttrStringBuilder.Clear()

        If ButtonAnd.Visible = True Then
            Line1EntryStrings(ComboProperty1.Text, ComboContBegins1.Text, TextValueEntry1.Text, "and")
        Else
            Line1EntryStrings(ComboProperty1.Text, ComboContBegins1.Text, TextValueEntry1.Text, "Or")
        End If

        TextValueEntry2.Select()
        HighlightText2()
    End Sub

    ''' <summary>
    ''' Sets the tick cell of every row to the given value.
    ''' </summary>
    Sub SetAllCheckboxes(TF As Boolean)
        For Each Row As DataGridViewRow In DataGridView1.Rows
            Row.Cells("CheckBoxColumn").Value = TF
        Next

    End Sub
    ''' <summary>
    ''' Counts the ticked rows. When all are ticked the select-all box is checked; otherwise a
    ''' checked box is cleared. The select-all handler applies its value to rows only when the box
    ''' has focus, so these programmatic changes do not re-tick the grid.
    ''' </summary>
    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

        Dim TickedRowNumber As Integer = 0

        For Each Row As System.Windows.Forms.DataGridViewRow In Me.DataGridView1.Rows
            If Row.Cells("CheckBoxColumn").Value = True Then
                TickedRowNumber += 1
            End If
        Next

        If TickedRowNumber = DataGridView1.Rows.Count Then
            CheckboxSelectAll.Checked = True
        ElseIf CheckboxSelectAll.Checked = True Then
            CheckboxSelectAll.Checked = False
        End If

    End Sub

    Private Sub DataGridView1_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles DataGridView1.CurrentCellDirtyStateChanged
        ' Commits the checkbox edit at once, so the tick Value is already updated when
        ' CellContentClick counts rows.
        If DataGridView1.IsCurrentCellDirty Then
            DataGridView1.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    Private Sub CheckboxSelectAll_CheckedChanged(sender As Object, e As EventArgs) Handles CheckboxSelectAll.CheckedChanged
        CheckUncheckAll = Not CheckUncheckAll

        ' Applies to rows only on a user click, not when code changes Checked.
        If CheckboxSelectAll.Focused = True Then
            SetAllCheckboxes(CheckUncheckAll)
        End If

    End Sub

    Private Sub DataGridView1_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles DataGridView1.RowsAdded

        ' Same two-row rule as in MainForm_Load.
        If DataGridView1.Rows.Count >= 2 Then
            CheckboxSelectAll.Visible = True
        Else
            CheckboxSelectAll.Visible = False
        End If

    End Sub
    Sub MakeGVRowBold()
        Dim boldFont As New DataGridViewCellStyle()
        boldFont.Font = New Font("tahoma", 9, FontStyle.Bold)
        ' Always styles the last row, which is the one just added, in 9-point bold Tahoma.
        DataGridView1.Rows(DataGridView1.Rows.Count - 1).DefaultCellStyle = boldFont

    End Sub
    Private Sub ButtonDeleteSelected_Click(sender As Object, e As EventArgs) Handles ButtonDeleteSelected.Click

        DeleteFromForm()

        ' Hides select-all once fewer than two rows are left.
        If DataGridView1.RowCount < 2 Then
            CheckboxSelectAll.Visible = False
        End If
    End Sub

    Private Sub ButtonGenSelected_Click(sender As Object, e As EventArgs) Handles ButtonGenSelected.Click

        Try
            ' Generation needs a browser pane whose name contains "MODEL". The handler tries to
            ' activate the pane named "Model"; if that fails, it shows a message but still goes
            ' on. An exception while reading the active pane closes the form.
            If Not invApp.ActiveEditDocument.BrowserPanes.ActivePane.Name.ToUpper.Contains("MODEL") Then
                Try
                    invApp.ActiveEditDocument.BrowserPanes.Item("Model").Activate()
                Catch
                    MsgBox("Please activate the model tab in the browser before continuing...." + Chr(10) + Chr(10) + "(The Vault tab, or another tab, is currently open)", MsgBoxStyle.Information, Title)
                End Try
            End If
        Catch
            Me.Close()
            Exit Sub
        End Try

        ' The second argument is False here and True in ButtonGenAll_Click; that is the only
        ' difference between the two handlers. The current option fields are passed as values.
        Dim p As New FormUpdateSimple(invApp, False, Me.DataGridView1, Me, Me.ButtonMainAddSingle,
                                      Me.ButtonMainAddMultiple, Me.ButtonMainAddBOM, ignoreCase, AllLevels, PartsAndAssemblies,
                                      includeVirtual, notifyIfQuantityExceeds, lockAfter, fitToScreenOnCreate, InstallLoc, renumberBOM, fitToScreen, zoomWithTransition, includeFNInBOM, oneOccurrenceOnly, AttributeSetName, Nothing)
        p.Show()

    End Sub
    Private Sub ButtonGenAll_Click(sender As Object, e As EventArgs) Handles ButtonGenAll.Click

        Try
            If Not invApp.ActiveEditDocument.BrowserPanes.ActivePane.Name.ToUpper.Contains("MODEL") Then
                Try
                    invApp.ActiveEditDocument.BrowserPanes.Item("Model").Activate()
                Catch
                    MsgBox("Please activate the model tab in the browser before continuing...." + Chr(10) + Chr(10) + "(The Vault tab, or another tab, is currently open)", MsgBoxStyle.Information, Title)
                End Try
            End If
        Catch
            Me.Close()
            Exit Sub
        End Try


        Dim p As New FormUpdateSimple(invApp, True, Me.DataGridView1, Me, Me.ButtonMainAddSingle,
                                      Me.ButtonMainAddMultiple, Me.ButtonMainAddBOM, ignoreCase, AllLevels, PartsAndAssemblies,
                                      includeVirtual, notifyIfQuantityExceeds, lockAfter, fitToScreenOnCreate, InstallLoc, renumberBOM, fitToScreen, zoomWithTransition, includeFNInBOM, oneOccurrenceOnly, AttributeSetName, Nothing)
        p.Show()

    End Sub


    ''' <summary>
    ''' Deletes the ticked rows and their view reps, single rows in one pass and per-value and BOM
    ''' rows in a second. Both passes walk the rows backwards, because removing a row shifts the
    ''' indexes of the rows after it.
    ''' </summary>
    Private Sub DeleteFromForm()


        'Define variables
        Dim oDoc As AssemblyDocument = Nothing
        Dim oDef As AssemblyComponentDefinition = Nothing
        Try
            oDoc = DirectCast(invApp.ActiveEditDocument, AssemblyDocument)
            oDef = oDoc.ComponentDefinition
        Catch ex As Exception
            ' Closes the form when the active document is not an assembly.
            Me.Close()
            Exit Sub
        End Try

        Dim oViewReps As DesignViewRepresentations = oDef.RepresentationsManager.DesignViewRepresentations
        Dim CheckedListM As New List(Of Integer)
        Dim QueryDictAll As New List(Of Dictionary(Of String, String))
        Dim oViewRep As DesignViewRepresentation


        'Check that at least one item is selected for deletion
        Dim CheckControl As Boolean = False
        ' At least one tick is required before the confirmation prompt.
        For Each dgRow As DataGridViewRow In DataGridView1.Rows
            If dgRow.Cells("CheckBoxColumn").Value = True Then
                CheckControl = True
                Exit For
            End If
        Next

        'Check with user before deleting items
        If CheckControl = True Then
            If MsgBox("Delete selected view representation(s) - Are you sure?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, Title) = MsgBoxResult.No Then
                Exit Sub
            End If
        Else
            MsgBox("Please select rows using checkboxes...", , Title)
            Exit Sub
        End If

        Dim oTrans As Transaction
        oTrans = Nothing
        If TestMode = False Then
            oTrans = CreateUpdateCentral.PerformanceStartAsm(invApp, oDoc, Title + "DelTrans1", fastUpdate)
        End If

        'Remove rows and view reps with checkmark against them for SingleViewReps
        For RowId As Integer = (DataGridView1.Rows.Count - 1) To 0 Step -1
            Dim oCurrRow As DataGridViewRow = DataGridView1.Rows(RowId)
            If oCurrRow.Cells("CheckBoxColumn").Value = True Then
                ' The first pass handles only single rows; per-value and BOM rows are left for the
                ' second pass.
                If Not IsItMultipleRow(oCurrRow.Cells("AttrText").Value.ToString) _
                        AndAlso Not IsItBOMRow(oCurrRow.Cells("AttrText").Value.ToString) Then
                    Dim strAttrSingle As String = oCurrRow.Cells("Description").Value
                    ' Finally removes the row even when the rep is missing or cannot be deleted,
                    ' so a row with no rep does not stay in the table.
                    Try
                        oViewReps.Item(strAttrSingle).Delete()
                    Catch
                    Finally
                        'Delete Row from listview
                        DataGridView1.Rows.Remove(oCurrRow)
                    End Try
                End If
            End If
        Next


        'Remove rows and view reps with checkmark against them for MultipleViewReps
        For RowId As Integer = (DataGridView1.Rows.Count - 1) To 0 Step -1
            ' Only the current row is put in the list, so BuildListofQueryDict returns a single
            ' dictionary for it.
            CheckedListM.Clear()
            Dim oCurrRow As DataGridViewRow = DataGridView1.Rows(RowId)
            If oCurrRow.Cells("CheckBoxColumn").Value = True Then
                If IsItMultipleRow(oCurrRow.Cells("AttrText").Value.ToString) Then
                    'Determine if checked, if so add to list as new value
                    CheckedListM.Add(oCurrRow.Index)
                    'Build QueryDict List from listview ... CheckedListM contains the ListView Index of Checked row to be changed
                    QueryDictAll = BuildListofQueryDict(DataGridView1, CheckedListM)
                    For Each Dict In QueryDictAll
                        ' BuildListofQueryDict has already turned "^" back into spaces, so Prop1
                        ' is "Part Number" and matches rep names such as "Part Number is 600".
                        Dim PropString As String = Dict.Item("Prop1")
                        ' Reps are walked from the last index down, because each Delete shifts the
                        ' later indexes; the Try skips any rep that fails.
                        For vr As Integer = oViewReps.Count To 1 Step -1
                            Try
                                oViewRep = oViewReps.Item(vr)
                                If oViewRep.Name.StartsWith(PropString + " is ") Then
                                    oViewRep.Delete()
                                End If
                            Catch
                            End Try
                        Next
                    Next
                    'Delete Row from listview
                    DataGridView1.Rows.Remove(DataGridView1.Rows(RowId))

                ElseIf oCurrRow.Cells("CheckBoxColumn").Value = True AndAlso IsItBOMRow(oCurrRow.Cells("AttrText").Value.ToString) Then

                    ' Every rep whose name starts with "BOM ITEM " belongs to the BOM row and is
                    ' deleted.
                    Dim strAttrBOMPriorDel As String = BOMViewRepID

                    For vr As Integer = oViewReps.Count To 1 Step -1
                        Try
                            oViewRep = oViewReps.Item(vr)
                            If oViewReps.Item(vr).Name.StartsWith(strAttrBOMPriorDel) Then
                                oViewReps.Item(vr).Delete()
                            End If
                        Catch
                        End Try
                    Next
                    'Delete Row from listview
                    DataGridView1.Rows.Remove(DataGridView1.Rows(RowId))
                End If
            End If
        Next

        If TestMode = False Then
            CreateUpdateCentral.PerformanceFinishAsm(invApp, oDoc, oTrans, fastUpdate)
        End If

        'Redraw Graphics
        Me.Visible = False
        ' Hiding and showing the form forces it to redraw after the edits.
        Me.Visible = True

    End Sub
    ''' <summary>
    ''' Generates or updates reps for the selected rows, or for all rows when GenAll is True. It
    ''' takes all state as parameters so it can run as a Shared method. It sorts the rows into
    ''' per-value, BOM and single rows, counts the reps and asks for confirmation above the
    ''' threshold. It then builds the query data for single rows and calls MainCode, handles the
    ''' first BOM row, restores the user's rep, deletes the temporary rep and re-enables the
    ''' buttons. TotalCount is added to rather than reset, and ElapsedTimeTotal receives the seconds
    ''' taken.
    ''' </summary>
    Public Shared Sub ApplyFromForm(GenAll As Boolean, ByRef DGV1 As DataGridView, ByRef ButtSing As Button, ByRef ButtMult As Button, ByRef ButtBOM As Button, ByRef TotalCount As Integer, ByRef ElapsedTimeTotal As String, invApp As Inventor.Application,
                                    ignoreCase As Boolean, AllLevels As Boolean, PartsAndAssemblies As Boolean,
                                    includeVirtual As Boolean, notifyifquantityexceeds As Integer, lockafter As Boolean,
                                    fittoscreenoncreate As Boolean, InstallLoc As String, renumberBOM As Boolean, fitToScreen As Boolean, zoomWithTransition As Boolean, includeFNInBOM As Boolean, oneOccurrenceOnly As Boolean, AttributeSetName As String)

        'Declare variables
        Dim oDoc As AssemblyDocument = invApp.ActiveEditDocument
        Dim oDef As AssemblyComponentDefinition = Nothing
        ' With no assembly definition, the message is shown and oDef stays Nothing.
        Try
            oDef = oDoc.ComponentDefinition
        Catch ex As Exception
            MsgBox("There is no assembly open! - please close dialog and open desired assembly to proceed...", , Title)
        End Try


        Dim oMgr As RepresentationsManager = oDef.RepresentationsManager
        Dim oViewReps As DesignViewRepresentations = oMgr.DesignViewRepresentations
        Dim oTransMgr As TransactionManager = invApp.TransactionManager

        ' CheckedListS holds single rows whose rep does not exist yet, CheckedList holds single
        ' rows whose rep already exists, and CheckedListSP holds both.
        Dim CheckedListS As New List(Of Integer)
        Dim CheckedListSP As New List(Of Integer)
        Dim CheckedList As New List(Of Integer) 'Index of listview rows
        Dim QueryDictSingleList As New List(Of Dictionary(Of String, String))
        Dim QueryDictUpdateList As New List(Of Dictionary(Of String, String))
        Dim DictPropstoCheck As New Dictionary(Of String, String)
        Dim DictDefProps As New Dictionary(Of ComponentDefinition, Dictionary(Of String, String))
        ' Filled by BuildDictEachValueColl for the per-value rows and then passed to MainCode.
        Dim DictEachValueCollection As New Dictionary(Of String, Dictionary(Of String, Inventor.ObjectCollection))
        Dim InitialQtyMsg As String = ""
        Dim InitialQty As Integer = 0
        Dim DictMultAttrs As New Dictionary(Of String, String)
        Dim oTrans As Transaction = Nothing
        Dim oViewRep As DesignViewRepresentation = Nothing

        'Performance start transaction
        If TestMode = False Then
            oTrans = CreateUpdateCentral.PerformanceStartAsm(invApp, oDoc, Title + "Main", False)
        End If

        ' Reset at the second transaction, so the elapsed time leaves out the counting and the
        ' confirmation prompt.
        Dim StartTime As DateTime = Now

        'Get all viewreps in list to be used for quick update
        Dim ViewrepNamesD As Dictionary(Of String, Byte) = QuickUpdate.CreateListOfViewReps(oViewReps)

        Dim CheckedListSInitial As New List(Of Integer)
        Dim CheckedListM As New List(Of Integer)
        Dim CheckedListB As New List(Of Integer)

        ' With GenAll every row is taken whatever its tick, and each is classified by its
        ' attribute string.
        For Each Row As DataGridViewRow In DGV1.Rows
            'Determine Checkeds
            If GenAll OrElse Row.Cells("CheckBoxColumn").Value = True Then
                If ViewRepsManageForm.IsItMultipleRow(Row.Cells("AttrText").Value.ToString) Then
                    CheckedListM.Add(Row.Index)
                ElseIf ViewRepsManageForm.IsItBOMRow(Row.Cells("AttrText").Value.ToString) Then
                    CheckedListB.Add(Row.Index)
                Else
                    CheckedListSInitial.Add(Row.Index)
                End If
            End If
        Next

        'Count Total Qty from single row
        TotalCount = TotalCount + CheckedListSInitial.Count

        'Count Total Qt<from Multiple rows
        If CheckedListM.Count > 0 Then

            ' InitialQty is added to TotalCount after this call; the per-property lines of the
            ' prompt come from InitialCountAllMultReps.
            DictEachValueCollection = MultipleViewRepCreation.BuildDictEachValueColl(CheckedListM, oDoc, DictPropstoCheck, invApp, InitialQty, DictMultAttrs, ignoreCase, DGV1, AllLevels, PartsAndAssemblies)
            ViewRepsManageForm.InitialCountAllMultReps(DictEachValueCollection, InitialQtyMsg)
            TotalCount = TotalCount + InitialQty

        End If

        'Count Total Qty from BOM rows
        Dim BOMRowCount As Integer
        If CheckedListB.Count > 0 Then

            'Make sure that Master representation is active in LOD
            If Not oMgr.ActiveLevelOfDetailRepresentation.Name = "Master" Then
                ' The BOM is read with the Master level of detail active.
                oMgr.LevelOfDetailRepresentations.Item("Master").Activate(False)
            End If

            Dim oBOM As BOM = oDef.BOM
            ' The structured view must be enabled before its rows are read; each BOM row counts as
            ' one rep.
            oBOM.StructuredViewEnabled = True
            BOMRowCount = oBOM.BOMViews.Item("Structured").BOMRows.Count
            TotalCount = TotalCount + BOMRowCount
            ' For example, with a threshold of 30, two new single rows, 3 values found and 40 BOM
            ' rows give a TotalCount of 45, so the prompt appears.
            InitialQtyMsg = InitialQtyMsg + "(" & BOMRowCount & " rows found in the assembly Bill of Materials)" + Chr(13) + Chr(10)

        End If

        If includeVirtual = True Then
            ' This note is added only when includeVirtual is True.
            InitialQtyMsg = InitialQtyMsg + Chr(10) + "(Note: the above quantity excludes virtual parts)"
        End If

        'Performance finish transaction
        If TestMode = False Then
            CreateUpdateCentral.PerformanceFinishAsm(invApp, oDoc, oTrans, False)
        End If

        'Populate InitialQuantity MessageBox with no ViewReps - Cancel option
        If TotalCount > notifyifquantityexceeds Then
            ' Answering No deletes the temporary rep and exits before the second transaction
            ' starts.
            If MsgBox("You are creating/updating a total of " & TotalCount & " view representation(s)" + Chr(10) + Chr(10) + InitialQtyMsg + Chr(10) + "Proceed?" + Chr(10) + Chr(10) + Chr(10) + "(Note - this prompt can be switched off using 'More Options' button....)", MsgBoxStyle.YesNo + MsgBoxStyle.Question, Title) = MsgBoxResult.No Then
                'Delete the temporary ViewRep if process aborted
                Try : oViewReps.Item(WIPViewRepName).Delete() : Catch : End Try
                Exit Sub
            End If
        Else
            ' At or below the threshold: an assembly with no referenced documents still proceeds
            ' after a message, while a populated assembly with nothing to do stops here.
            If oDoc.AllReferencedDocuments.Count = 0 Then
                MsgBox("No components in active assembly....creating empty view representations" + Chr(10) + Chr(10) + "(virtual components are ignored)", , Title)
            Else
                If TotalCount = 0 Then
                    MsgBox("Please select rows using checkboxes...", , Title)
                    Exit Sub
                End If
            End If
        End If

        'Transaction to handle activation of new viewreps
        If TestMode = False Then
            oTrans = CreateUpdateCentral.PerformanceStartAsm(invApp, oDoc, Title + "Main2", False)
        End If

        StartTime = Now

        'Identify rows to be processed
        For Each Row As DataGridViewRow In DGV1.Rows
            ' A single row whose description already names a rep goes to the update list, and one
            ' that does not goes to the create list.
            If CheckedListSInitial.Contains(Row.Index) Then
                Dim strDesc As String = CStr(DGV1.Rows(Row.Index).Cells("Description").Value)
                If ViewrepNamesD.ContainsKey(strDesc) Then
                    CheckedList.Add(Row.Index)
                    CheckedListSP.Add(Row.Index)
                Else
                    CheckedListS.Add(Row.Index)
                    CheckedListSP.Add(Row.Index)
                End If
            End If
        Next

        'Call the Main Macro Code if either SingleView or MultipleView row Selected
        If CheckedListSP.Count > 0 OrElse CheckedListM.Count > 0 Then
            ' Both query lists also feed DictPropstoCheck, so it holds every property that any
            ' selected single row tests.
            If CheckedListS.Count > 0 Then
                QueryDictSingleList = BuildListofQueryDict(DGV1, CheckedListS)
                BuildDictPropstoCheck(DictPropstoCheck, QueryDictSingleList)
            End If

            If CheckedList.Count > 0 Then
                QueryDictUpdateList = BuildListofQueryDict(DGV1, CheckedList)
                BuildDictPropstoCheck(DictPropstoCheck, QueryDictUpdateList)
            End If
            'Call the MainCode. MultipleViewReps DictEachValueCollection is passed ByRef to be updated.....
            CreateUpdateCentral.MainCode(invApp, oDef, oDoc, WIPViewRepName, AttributeSetName, oViewReps,
                                         ViewrepNamesD, CheckedListSP, CheckedListS, CheckedList,
                                         CheckedListM.Count, DictMultAttrs, DictPropstoCheck, DictEachValueCollection, DictDefProps,
                                         QueryDictSingleList, QueryDictUpdateList, DGV1, ignoreCase, includeVirtual, PartsAndAssemblies, AllLevels, lockafter, 0, fittoscreenoncreate)

        End If

        'Determine if any user marked checked BOM rows to process
        'Only create one BOM (even if checked twice....)
        If CheckedListB.Count > 0 Then

            'Activate first row that needs updating.... 
            Dim CurrentRow As DataGridViewRow = DGV1.Rows(CheckedListB(0))
            ' Only the first selected BOM row is processed, even when more than one is ticked.
            Dim CurrentIndex As Integer = CurrentRow.Index
            CurrentRow.Selected = True

            'Create WIP ViewRep if not already present
            Try
                ' The temporary rep is reused if it still exists, and created again otherwise.
                oViewRep = oViewReps.Item(WIPViewRepName)
            Catch
                oViewRep = CreateUpdateCentral.CreateWIPVR(oViewReps, oMgr, WIPViewRepName)
            End Try

            'Create or Update BOM
            BOMViewRepCreation.CreateOrUpdateBOM(oViewRep, invApp, Title, InstallLoc, BOMViewRepID, BOMAttr, renumberBOM, includeVirtual, fitToScreen, zoomWithTransition, lockafter, fittoscreenoncreate, includeFNInBOM, oneOccurrenceOnly, AttributeSetName)

            'Deselect Current selected datagridview row
            CurrentRow.Selected = False
            'Set row Normal font
            MultipleViewRepCreation.MakeGVRowNotBold(CurrentIndex, DGV1)
            'Set row required Attributes 
            MultipleViewRepCreation.MakeGVRowUnTicked(CurrentIndex, DGV1)

        End If

        'Make active the original representation after multiple add and quantity view reps...
        ResetOriginalViewRep(oMgr, oViewReps)

        'Ensure last selected row is in view in treeview
        Dim oNativeBrowserNodeDefinition As NativeBrowserNodeDefinition
        ' Scrolls the browser so that the rep with the highest index is visible.
        oNativeBrowserNodeDefinition = oDoc.BrowserPanes.GetNativeBrowserNodeDefinition(oViewReps.Item(oViewReps.Count))
        oDoc.BrowserPanes.ActivePane.TopNode.AllReferencedNodes(oNativeBrowserNodeDefinition).Item(1).EnsureVisible()

        'Delete Work in progress ViewRep
        Try
            oViewReps(WIPViewRepName).Delete()
        Catch
        End Try

        'Deselect all rows in datagridview
        DGV1.ClearSelection()

        'Performance finish transaction
        If TestMode = False Then
            CreateUpdateCentral.PerformanceFinishAsm(invApp, oDoc, oTrans, False)
        End If

        'Enable All Main Screen Buttons
        EnableMainButtons("Add Multiple Reps (BOM)", DGV1, ButtSing, ButtMult, ButtBOM)
        ' The fixed text disables only a button with exactly that text; CheckIfBOMReps then sets
        ' the BOM button from the table.
        CheckIfBOMReps(DGV1, ButtBOM)

        'Return time taken
        Dim ElapsedTime As TimeSpan = Now.Subtract(StartTime)
        ' For example, 3.456 seconds is returned as "3.46".
        ElapsedTimeTotal = ElapsedTime.TotalSeconds.ToString("0.00")

    End Sub
    ''' <summary>
    ''' For each listed row index, parses AttrText into a dictionary with "^" turned back into
    ''' spaces, then adds VRName (the description), Index and AttrFinal (the original encoded
    ''' string). For example, "[Prop1=Part^Number][Prop1Set=…][Cont1=Contains][Val1=600]" gives
    ''' Prop1 = "Part Number" and Val1 = "600".
    ''' </summary>
    Shared Function BuildListofQueryDict(DGV As DataGridView, ListToGen As List(Of Integer)) As List(Of Dictionary(Of String, String))

        'Create Dictionaries from AttrText, place in List.....
        'This list is primarily used to delete Multiple Item Representations (i.e. Rows created before the current row version)
        Dim ListofQueryDict As New List(Of Dictionary(Of String, String))
        For Each Row As DataGridViewRow In DGV.Rows
            If ListToGen.Contains(Row.Index) Then

                Dim AttrText As String = CStr(DGV.Rows(Row.Index).Cells("AttrText").Value)
                'Convert Attrstring to Dictionary 
                Dim AttrArray() As String = AttrText.Replace("^", " ").Split(New Char() {"["c, "]"c}, StringSplitOptions.RemoveEmptyEntries)
                ' Each bracketed field must contain exactly one key and value, with unique keys,
                ' or ToDictionary throws or cuts the value short.
                Dim AttrDict As Dictionary(Of String, String) = _
                    (From x In AttrArray
                     Select x.Split("="c)).ToDictionary(Function(i) i(0), Function(i) i(1))

                'Add Viewrep Name to Dictionary 
                AttrDict.Add("VRName", CStr(Row.Cells("Description").Value))
                AttrDict.Add("Index", Row.Index.ToString)
                AttrDict.Add("AttrFinal", AttrText)

                ListofQueryDict.Add(AttrDict)
            End If
        Next

        Return ListofQueryDict

    End Function
    Shared Sub InitialCountAllMultReps(DictEachValueCollection As Dictionary(Of String, Dictionary(Of String, Inventor.ObjectCollection)),
                                    ByRef InitialQtyMsg As String)


        For Each kvp In DictEachValueCollection
            ' Reports half the size of each property's collection dictionary; for example, 8
            ' entries under "Material" are reported as 4 values.
            InitialQtyMsg = InitialQtyMsg + "(" & kvp.Value.Count / 2.0 & " different values found for property '" & kvp.Key & "')" + Chr(13) + Chr(10)
        Next

    End Sub
    ''' <summary>
    ''' Multiple-value rows are recognised by the "^Value]" ending of their fixed Cont1 marker.
    ''' </summary>
    Shared Function IsItMultipleRow(AttrText As String) As Boolean
        Return AttrText.EndsWith("^Value]")
    End Function
    Shared Function IsItBOMRow(AttrText As String) As Boolean
        ' BOM rows are recognised by the BOMAttr text anywhere in the string.
        Return AttrText.Contains(BOMAttr)
    End Function
    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click

        ' The cast needs an assembly; a definition that cannot be read closes the form at once.
        Dim oDoc As AssemblyDocument = DirectCast(invApp.ActiveEditDocument, AssemblyDocument)
        Dim oDef As AssemblyComponentDefinition = Nothing
        Try
            oDef = oDoc.ComponentDefinition
        Catch ex As Exception
            Me.Close()
            Exit Sub
        End Try
        Dim oViewReps As DesignViewRepresentations = oDef.RepresentationsManager.DesignViewRepresentations

        'Check if any unsaved amends in DGV
        Dim oCellStyle As New DataGridViewCellStyle
        Dim oFont As Font
        Dim ChangesQty As Integer = 0
        ' Bold rows are the ones not yet generated. Rows without their own font are skipped, as
        ' are rows whose font is not bold.
        For Each Row As DataGridViewRow In DataGridView1.Rows
            oFont = Row.DefaultCellStyle.Font
            If oFont Is Nothing Then
                Continue For
            Else
                If oFont.Style = FontStyle.Bold Then
                    ChangesQty = ChangesQty + 1
                Else
                    Continue For
                End If
            End If
        Next

        If ChangesQty > 0 Then ' Bold Font present
            ' Closing throws away the ungenerated rows, so the user must confirm; answering No
            ' leaves the form open.
            If MsgBox(ChangesQty & " ungenerated row(s) exist in the table (in bold)." & Chr(10) & "Are you sure you want to close? - these entries will be lost....", MsgBoxStyle.YesNo + MsgBoxStyle.Question, Title) = MsgBoxResult.Yes Then
                'Delete temp ViewRep
                FormIsClosing(oViewReps)
                Me.Close()
                Me.Dispose()
            End If

        Else
            'Delete temp ViewRep
            FormIsClosing(oViewReps)
            Me.Close()
            Me.Dispose()

        End If
    End Sub
    Private Sub FormIsClosing(ByRef oViewReps As DesignViewRepresentations)

        'Delete temp ViewRep
        Try
            ' The Try makes this harmless when the temporary rep is already gone, as it may be
            ' after generation or a first close.
            oViewReps.Item(WIPViewRepName).Delete()
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Same parsing as BuildListofQueryDict, except that "^" is kept and no extra keys are added.
    ''' </summary>
    Public Function GetQueryDict(Attr As String) As Dictionary(Of String, String)

        Dim AttrArray() As String = Attr.Split(New Char() {"["c, "]"c}, StringSplitOptions.RemoveEmptyEntries)
        'Render Array into Dictionary
        Dim AttrDict As Dictionary(Of String, String) = _
            (From x In AttrArray
             Select x.Split("="c)).ToDictionary(Function(i) i(0), Function(i) i(1))
        'we now have dictionary 'AttrDict' containing info for current row
        Return AttrDict

    End Function
    Private Sub MainForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Runs on every close. The Try covers a closed or non-assembly document, so closing never
        ' fails on this cleanup.
        Try
            Dim oDoc As AssemblyDocument = invApp.ActiveEditDocument
            Dim oDef As AssemblyComponentDefinition = oDoc.ComponentDefinition
            Dim oViewReps As DesignViewRepresentations = oDef.RepresentationsManager.DesignViewRepresentations

            'Delete temp ViewRep
            FormIsClosing(oViewReps)

        Catch
        End Try

    End Sub
    Private Sub ButtonMainAddSingle_Click(sender As Object, e As EventArgs) Handles ButtonMainAddSingle.Click
        ' The clicked button's text identifies it to EnableMainButtons, which disables it to mark
        ' single-rep mode.
        Dim ButtonClick As String = sender.Text
        EnableMainButtons(ButtonClick, DataGridView1, ButtonMainAddSingle, ButtonMainAddMultiple, ButtonMainAddBOM)
        CheckIfBOMReps(Me.DataGridView1, Me.ButtonMainAddBOM)
        MakeAllControlsVisible()

        ComboProperty1.Text = "Part Number"
        ComboContBegins1.Text = "Contains"
        ComboProperty1.BackColor = SystemColors.Window
        ComboContBegins1.BackColor = SystemColors.Window
        ButtonAnd.Enabled = False
        ButtonOr.Enabled = False
        ButtonDoneLine1.Enabled = False

        ComboContBegins2.Items.Add("Equals")
        ComboContBegins2.Items.Add("Contains")
        ComboContBegins2.Items.Add("Begins With")
        ComboContBegins2.Items.Add("Ends With")
        ComboContBegins2.Items.Add("Does Not Contain")
        ComboContBegins2.Items.Add("Exists")
        ComboContBegins2.Items.Add("Does Not Exist")

        SetSecondRow(False)

        LabelAdvice.Visible = True
        LabelAdvice.Text = "Defining a single view representation, using available iProperties...."
    End Sub
    ''' <summary>
    ''' Matches buttons by Text. All three are shown, and only the one whose text equals
    ''' HitButtonText is disabled. The disabled button is how the other handlers tell which entry
    ''' mode is active.
    ''' </summary>
    Shared Sub EnableMainButtons(HitButtonText As String, DGV1 As DataGridView, ByRef ButtSing As Button, ByRef ButtMult As Button, ByRef ButtBOM As Button)

        Dim ButtList As New List(Of Button) From {ButtSing, ButtMult, ButtBOM}
        For Each Button As Button In ButtList
            If Button.Text = HitButtonText Then
                Button.Visible = True
                Button.Enabled = False
            Else
                Button.Visible = True
                Button.Enabled = True
            End If
        Next

    End Sub
    Private Sub ButtonMainAddMultiple_Click(sender As Object, e As EventArgs) Handles ButtonMainAddMultiple.Click
        Dim ButtonClick As String = sender.Text
        EnableMainButtons(ButtonClick, DataGridView1, ButtonMainAddSingle, ButtonMainAddMultiple, ButtonMainAddBOM)
        CheckIfBOMReps(Me.DataGridView1, Me.ButtonMainAddBOM)
        ' Per-value mode needs only a property, so just the property list, Done and Get Properties
        ' are shown.
        MakeAllControlsInvisible()
        MakeOptionsVisible(True)
        GroupBox1.Visible = True
        ComboProperty1.Visible = True
        ButtonDoneLine1.Visible = True
        LabelAdvice.Visible = True
        ButtonGetProps.Visible = True
        ButtonDoneLine1.Enabled = True
        LabelAdvice.Text = "One view rep will be generated for each value of the selected iProperty..."

    End Sub
    Private Sub ButtonMainAddBOM_Click(sender As Object, e As EventArgs) Handles ButtonMainAddBOM.Click
        Dim ButtonClick As String = sender.Text
        EnableMainButtons(ButtonClick, DataGridView1, ButtonMainAddSingle, ButtonMainAddMultiple, ButtonMainAddBOM)

        'Add ROW to datagridview for BOMCreation
        Dim newRow As String() = New String() {CStr(1), CStr(DataGridView1.Rows.Count + 1), BOMAttrText, BOMAttr}
        ' A BOM row needs no criteria, so it is added straight away, in bold and ticked.
        ' CheckIfBOMReps disables the button while such a row exists.
        DataGridView1.Rows.Add(newRow)
        MakeGVRowBold()
        MultipleViewRepCreation.MakeGVRowTicked(DataGridView1)
        LabelAdvice.Text = "A view rep will be generated for each row of the structured BOM for this assembly..."

    End Sub
    Private Sub ComboProperty1_TextChanged(sender As Object, e As EventArgs) Handles ComboProperty1.TextChanged
        ' In per-value mode a property alone is enough, so Done is enabled whenever the property
        ' text changes.
        If Not ButtonMainAddMultiple.Enabled Then
            ButtonDoneLine1.Enabled = True
        End If
    End Sub
    Private Sub CheckBoxIgnoreCase_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxIgnoreCase.CheckedChanged

        ' The field is updated immediately, but it reaches the registry only through SetSettings.
        Me.ignoreCase = CBool(sender.Checked)

    End Sub

    Private Sub CheckBoxAllLevels_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxAllLevels.CheckedChanged

        Me.AllLevels = CBool(sender.Checked)

    End Sub

    Private Sub CheckBoxPartsAndAssemblies_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxPartsAndAssemblies.CheckedChanged

        PartsAndAssemblies = CheckBoxPartsAndAssemblies.Checked

    End Sub

    Private Sub ComboProperty1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboProperty1.SelectedIndexChanged

        ' Standard properties always exist, so the existence conditions are removed for them. A
        ' current existence choice is switched to Contains first, so it does not point at a
        ' removed item.
        If PropDictInitial.ContainsKey(ComboProperty1.Text) Then
            If ComboContBegins1.Text = "Exists" OrElse ComboContBegins1.Text = "Does Not Exist" Then
                ComboContBegins1.Text = "Contains"
            End If
            ComboContBegins1.Items.Remove("Exists")
            ComboContBegins1.Items.Remove("Does Not Exist")
        Else
            If Not ComboContBegins1.Items.Contains("Exists") Then
                ComboContBegins1.Items.Add("Exists")
            End If
            If Not ComboContBegins1.Items.Contains("Does Not Exist") Then
                ComboContBegins1.Items.Add("Does Not Exist")
            End If
        End If

    End Sub

    Private Sub ComboProperty2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboProperty2.SelectedIndexChanged

        If PropDictInitial.ContainsKey(ComboProperty2.Text) Then
            If ComboContBegins2.Text = "Exists" OrElse ComboContBegins2.Text = "Does Not Exist" Then
                ComboContBegins2.Text = "Contains"
            End If
            ComboContBegins2.Items.Remove("Exists")
            ComboContBegins2.Items.Remove("Does Not Exist")
        Else
            If Not ComboContBegins2.Items.Contains("Exists") Then
                ComboContBegins2.Items.Add("Exists")
            End If
            If Not ComboContBegins2.Items.Contains("Does Not Exist") Then
                ComboContBegins2.Items.Add("Does Not Exist")
            End If
        End If

    End Sub

    Private Sub ComboContBegins2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboContBegins2.SelectedIndexChanged
        ' An existence condition needs no value, so the box is disabled and Done is enabled; other
        ' conditions wait for TextValueEntry2_TextChanged.
        If ComboContBegins2.Text = "Exists" OrElse ComboContBegins2.Text = "Does Not Exist" Then
            TextValueEntry2.Enabled = False
            ButtonDoneLine2.Enabled = True
        Else
            TextValueEntry2.Enabled = True
            ButtonDoneLine2.Enabled = False
        End If
    End Sub

    Private Sub ButtonMoreOptions_Click(sender As Object, e As EventArgs) Handles ButtonMoreOptions.Click

        ' The current values are copied into the dialog; they are copied back and saved only when
        ' it returns OK, and Cancel leaves the fields unchanged.
        Dim moreoptionsform As More_Options_Form = New More_Options_Form

        moreoptionsform.Includevirtual = includeVirtual
        moreoptionsform.LockAfter = lockAfter
        moreoptionsform.FitToScreen = fitToScreen
        moreoptionsform.ZoomWithTransition = zoomWithTransition
        moreoptionsform.NotifyIfQuantityExceeds = notifyIfQuantityExceeds
        moreoptionsform.FitToScreenOnCreate = fitToScreenOnCreate
        moreoptionsform.FastUpdate = fastUpdate
        moreoptionsform.RenumberBOM = renumberBOM
        moreoptionsform.IncludeFNInBOM = includeFNInBOM
        moreoptionsform.OneOccurrenceOnly = oneOccurrenceOnly

        ' Show the options form as a modal dialog and determine if DialogResult = OK.
        If (moreoptionsform.ShowDialog() = DialogResult.OK) Then
            With moreoptionsform

                includeVirtual = .Includevirtual
                lockAfter = .LockAfter
                fitToScreen = .FitToScreen
                zoomWithTransition = .ZoomWithTransition
                notifyIfQuantityExceeds = .NotifyIfQuantityExceeds
                fitToScreenOnCreate = .FitToScreenOnCreate
                fastUpdate = .FastUpdate
                renumberBOM = .RenumberBOM
                includeFNInBOM = .IncludeFNInBOM
                oneOccurrenceOnly = .OneOccurrenceOnly

            End With
            'Write Settings
            SetSettings()
        End If
    End Sub
    ''' <summary>
    ''' Collects the names of reps for the selected rows and opens PlayThroughForm on them. A
    ''' per-value or BOM row contributes every matching rep, while a single row's rep is also
    ''' activated. Any selected row that is still bold stops the handler with a message.
    ''' </summary>
    Private Sub ButtonViewCurrent_Click(sender As Object, e As EventArgs) Handles ButtonViewCurrent.Click

        'Declare variables
        Dim oDef As AssemblyComponentDefinition = Nothing
        Try
            oDef = DirectCast(invApp.ActiveEditDocument, AssemblyDocument).ComponentDefinition
        Catch ex As Exception
            Me.Close()
            Exit Sub
        End Try
        Dim oViewReps As DesignViewRepresentations = oDef.RepresentationsManager.DesignViewRepresentations
        Dim oRow As DataGridViewRow
        Dim ListOfViewReps As New List(Of String)
        Dim ViewRepName As String
        Dim RowClicked As Boolean = False

        For Each Row As DataGridViewRow In DataGridView1.Rows

            If Row.Selected Then
                RowClicked = True

                'Multiple rows and BOM rows are processed in the same way,
                'Single rows, need a quick change making for BOM to be added to viewing list...
                If IsItMultipleRow(Row.Cells("AttrText").Value.ToString) _
                    OrElse IsItBOMRow(Row.Cells("AttrText").Value.ToString) Then

                    ' This replaces the list rather than adding to it, so the last selected
                    ' per-value or BOM row decides the list passed on.
                    ListOfViewReps = GetListForViewing(Row, oViewReps)

                    If HasRowBeenGenerated(Row) Then
                        Continue For
                    Else : MsgBox("This row hasn't been generated yet. Please generate before viewing!", , Title)
                        Exit Sub
                    End If

                Else
                    ViewRepName = Row.Cells("Description").Value
                    ListOfViewReps.Add(ViewRepName)

                    'Check Generated - if a ViewRep has been generated it will be NOT bold, otherwise don't open individual Rows
                    If HasRowBeenGenerated(Row) = False Then
                        ' Bold means the rep has not been generated yet, so there is nothing to
                        ' activate.
                        MsgBox("This row hasn't been generated yet. Please generate before viewing!", , Title)
                        Exit Sub
                    Else
                        'Activate viewrep if generated
                        oViewReps(ViewRepName).Activate()
                    End If
                End If
            End If

        Next

        If Not RowClicked Then
            MsgBox("Please click on a row to view!", , Title)
            Exit Sub
        End If

        Me.Visible = False
        ' The form is hidden and passed to the preview form along with the zoom options.
        Dim oPreviewForm As New PlayThroughForm(invApp, oViewReps, ListOfViewReps, Me, Title, fitToScreen, zoomWithTransition)
        oPreviewForm.Show()

    End Sub
    ''' <summary>
    ''' Generated means not bold: a row without its own font, or with a non-bold font, counts as
    ''' generated.
    ''' </summary>
    Function HasRowBeenGenerated(oRow As DataGridViewRow) As Boolean

        Dim oCellStyle As New DataGridViewCellStyle
        Dim oFont As Font
        Dim IsBold As Boolean = False
        oFont = oRow.DefaultCellStyle.Font
        If Not oFont Is Nothing Then
            If oFont.Style = FontStyle.Bold Then
                IsBold = True
            End If
        End If
        Return Not IsBold

    End Function
    ''' <summary>
    ''' For a per-value row, returns every rep named "&lt;property&gt; is …". For a BOM row, returns
    ''' every rep starting with "BOM ITEM ". Any other row shows a message and returns an empty
    ''' list.
    ''' </summary>
    Function GetListForViewing(oCurrRow As DataGridViewRow, ByRef oViewReps As DesignViewRepresentations) As List(Of String)

        Dim ViewList As New List(Of String)
        Dim propstring = ""
        Dim CheckedListM As New List(Of Integer)
        Dim QueryDictMultList As New List(Of Dictionary(Of String, String))
        If IsItMultipleRow(oCurrRow.Cells("AttrText").Value.ToString) Then

            CheckedListM.Add(oCurrRow.Index)
            QueryDictMultList = BuildListofQueryDict(DataGridView1, CheckedListM)
            For Each Dict In QueryDictMultList
                ' Prop1 comes from BuildListofQueryDict, so its spaces are already restored and
                ' match the rep names.
                propstring = Dict.Item("Prop1")
                For Each oViewRep As DesignViewRepresentation In oViewReps
                    If oViewRep.Name.StartsWith(propstring + " is ") Then
                        ViewList.Add(oViewRep.Name)
                    End If
                Next
            Next
        ElseIf IsItBOMRow(oCurrRow.Cells("AttrText").Value.ToString) Then
            Dim BOMstring = BOMViewRepID
            For Each oViewRep As DesignViewRepresentation In oViewReps
                If oViewRep.Name.StartsWith(BOMstring) Then
                    ViewList.Add(oViewRep.Name)
                End If
            Next
        Else
            MsgBox("Error with viewing - can't recognise the row information!", , Title)
        End If

        Return ViewList

    End Function
    Private Sub HelpInfoButton_Click(sender As Object, e As EventArgs) Handles HelpInfoButton.Click

        Try
            ' Any failure of the help call is reported as a missing help file.
            sendercommand.Showhelp()
        Catch
            MsgBox("Failed to locate the PDF help file." + Chr(10), , Title)
        End Try


    End Sub
    ''' <summary>
    ''' Adds the "mailto:" prefix when it is missing (compared case-insensitively) and appends the
    ''' subject as a query, then hands the text to Process.Start so the shell opens the default mail
    ''' handler. Returns False if starting it throws.
    ''' </summary>
    Public Function OpenEmail(ByVal EmailAddress As String, Optional ByVal Subject As String = "", Optional ByVal Body As String = "") As Boolean

        Dim Result As Boolean = True
        Dim FullCmd As String = EmailAddress

        'If the Email address has not already got the required protocol, add it
        If LCase(Strings.Left(FullCmd, 7)) <> "mailto:" Then FullCmd = "mailto:" & FullCmd
        'Add the subject to the command (optional)
        If Subject <> "" Then FullCmd = FullCmd & "?subject=" & Subject
        'Try the command
        Try
            Process.Start(FullCmd)
        Catch
            Result = False
        End Try

        OpenEmail = Result

    End Function

    ''' <summary>
    ''' Entering either value box selects its text and keeps the selection visible, so typing
    ''' replaces the placeholder.
    ''' </summary>
    Private Sub TextValueEntry1_Enter(sender As Object, e As EventArgs) Handles TextValueEntry1.Enter, TextValueEntry2.Enter
        sender.SelectAll()
        sender.HideSelection = False
    End Sub

    ''' <summary>
    ''' Hides the selection when focus leaves the box.
    ''' </summary>
    Private Sub TextValueEntry1_Leave(sender As Object, e As EventArgs) Handles TextValueEntry1.Leave, TextValueEntry2.Leave
        sender.HideSelection = True
    End Sub

    Private Sub TextValueEntry1_Click(sender As Object, e As EventArgs) Handles TextValueEntry1.Click, TextValueEntry2.Click
        ' A click inside an existing selection reselects the whole text instead of placing the
        ' cursor.
        If sender.SelectionLength > 0 Then
            sender.SelectAll()
        End If
    End Sub
#End Region

#Region "Shared Helpers"
    ''' <summary>
    ''' Reactivates the rep captured in CurrViewRepName. If that fails, it tries "Default" and then
    ''' "Master"; a failure on "Master" is not caught.
    ''' </summary>
    Shared Sub ResetOriginalViewRep(ByRef oMgr As RepresentationsManager, ByRef oViewReps As DesignViewRepresentations)

        'Make active the original representation after multiple add and quantity view reps...
        Dim ErrorOccurred As Boolean = False
        Try
            oViewReps(CurrViewRepName).Activate()
        Catch
            ErrorOccurred = True
        End Try

        If ErrorOccurred = True Then
            Try
                oViewReps("Default").Activate()
            Catch
                oViewReps("Master").Activate()
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Adds each query dictionary's Prop1, and Prop2 when present, to the map from property name to
    ''' set internal name, with "^" turned into spaces. The first entry for a name wins, so a
    ''' property used by several rows is listed once. The map is shared between the create and
    ''' update lists in ApplyFromForm.
    ''' </summary>
    Shared Sub BuildDictPropstoCheck(ByRef DictPropstoCheck As Dictionary(Of String, String), ListofQueryDict As List(Of Dictionary(Of String, String)))

        Dim PropString1 As String
        Dim PropString2 As String
        For Each Dict In ListofQueryDict
            'Get Prop1
            PropString1 = Replace(Dict.Item("Prop1"), "^", " ")
            'Check iProperty Prop name not already in dictionary (i.e. is duplicate entry), if not add entry to dictionary
            If Not DictPropstoCheck.ContainsKey(PropString1) Then
                DictPropstoCheck.Add(PropString1, Dict.Item("Prop1Set"))
            End If
            'same with prop2....
            If Dict.ContainsKey("Prop2") Then
                PropString2 = Replace(Dict.Item("Prop2"), "^", " ")
                If Not DictPropstoCheck.ContainsKey(PropString2) Then
                    DictPropstoCheck.Add(PropString2, Dict.Item("Prop2Set"))
                End If
            End If
        Next
    End Sub
#End Region

End Class
