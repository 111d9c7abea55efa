' Refreshes an Inventor assembly's saved design view representations from the filter attributes
' stored on them, and opens the options form that drives the same work. The constructor loads user
' options from the current-user registry into fields that every later call passes on. MainCode2
' reads one attribute from each view rep and sorts the values into per-value, BOM and single-value
' groups. It parses them into key/value dictionaries, builds the property and value tables, and
' hands everything to CreateUpdateCentral.MainCode inside one transaction. GetAllAttributes
' records the active rep's name, and ResetOriginalViewRep uses it afterwards to switch back, so
' the two must run in that order.
Imports System.Windows.Forms
Imports Fenravia.Common.NetUtils
Imports Inventor
Public Class QuickUpdate

    Dim InvApp As Inventor.Application = Nothing
    Private Const Title As String = "Assembly Filtering"
    ''' <summary>
    ''' Attribute set looked up on each view rep; only its first attribute's value is read, and that
    ''' value decides which group the rep falls into.
    ''' </summary>
    Private Const attributeSetName As String = "LDVIEWREPS2014"
    ''' <summary>
    ''' The working rep built for the BOM refresh takes the dialog title as its name, and MainCode2
    ''' deletes any rep of this name before it finishes.
    ''' </summary>
    Private ReadOnly WIPViewRepName As String = Title
    Dim oWIPRep As DesignViewRepresentation = Nothing
    Dim BOMViewRepID As String = "BOM ITEM "
    ''' <summary>
    ''' Replacing spaces gives "BOM^ITEM^", with the trailing space becoming a trailing caret;
    ''' GetAllAttributes treats exactly this value as the BOM marker.
    ''' </summary>
    Private ReadOnly BOMAttr As String = BOMViewRepID.Replace(" ", "^")
    Private ReadOnly AppName As String = "Fenravia.InventorToolkit"
    Private ReadOnly InstallTitle As String = AppName
    Private ReadOnly InstallLoc As String = "C:\ProgramData\Autodesk\ApplicationPlugins\" & InstallTitle & "\"
    ''' <summary>
    ''' Set by GetAllAttributes to the rep active when the run began, and read by
    ''' ResetOriginalViewRep to return to it.
    ''' </summary>
    Dim CurrViewRepName As String
    ''' <summary>
    ''' These initializers are all overwritten in the constructor, which VB allows for ReadOnly
    ''' fields, so the registry reads there decide the values actually used.
    ''' </summary>
    Dim ReadOnly RenumberBOM As Boolean = True
    Dim ReadOnly OneOccurrenceOnly As Boolean = False
    Dim ReadOnly IncludeVirtual As Boolean = False
    Dim ReadOnly LockAfter As Boolean = False
    Dim ReadOnly FitToScreen As Boolean = True
    Dim ReadOnly ZoomWithTransition As Boolean = False
    ''' <summary>
    ''' Has no initializer, so it holds 0 until the constructor reads it; only Update uses it, by
    ''' passing it to the form.
    ''' </summary>
    Dim ReadOnly notifyifquantityexceeds As Integer
    Dim ReadOnly PartsAndAssemblies As Boolean = False
    Dim ReadOnly AllLevels As Boolean = True
    Dim ReadOnly IgnoreCase As Boolean = False
    Dim ReadOnly FitToScreenOnCreate As Boolean = False
    Dim ReadOnly FastUpdate As Boolean = True
    Dim ReadOnly includeFNInBOM As Boolean = True
    ''' <summary>
    ''' Each option is read from regpath under the current-user hive and converted with CBool or
    ''' CInt, so a stored value that cannot convert throws here. For PartsAndAssemblies and
    ''' ZoomWithTransition, the value passed alongside the name differs from the field's
    ''' initializer.
    ''' </summary>
    Sub New(ByVal InvAppInput As Inventor.Application, ByVal regpath As String)
        InvApp = InvAppInput
        IncludeVirtual = CBool(RegistryUtils.ReadRegistry(regpath, "Includevirtual", False, Microsoft.Win32.RegistryHive.CurrentUser))
        LockAfter = CBool(RegistryUtils.ReadRegistry(regpath, "LockAfter", False, Microsoft.Win32.RegistryHive.CurrentUser))
        FitToScreen = CBool(RegistryUtils.ReadRegistry(regpath, "FitToScreen", True, Microsoft.Win32.RegistryHive.CurrentUser))
        ZoomWithTransition = CBool(RegistryUtils.ReadRegistry(regpath, "zoomWithTransition", True, Microsoft.Win32.RegistryHive.CurrentUser))
        notifyifquantityexceeds = CInt(RegistryUtils.ReadRegistry(regpath, "notifyIfQuantityExceeds", 30, Microsoft.Win32.RegistryHive.CurrentUser))
        FitToScreenOnCreate = CBool(RegistryUtils.ReadRegistry(regpath, "fitToScreenOnCreate", False, Microsoft.Win32.RegistryHive.CurrentUser))
        RenumberBOM = CBool(RegistryUtils.ReadRegistry(regpath, "RenumberBOM", True, Microsoft.Win32.RegistryHive.CurrentUser))
        FastUpdate = CBool(RegistryUtils.ReadRegistry(regpath, "FastUpdate", True, Microsoft.Win32.RegistryHive.CurrentUser))
        includeFNInBOM = CBool(RegistryUtils.ReadRegistry(regpath, "IncludeFNInBOM", True, Microsoft.Win32.RegistryHive.CurrentUser))
        OneOccurrenceOnly = CBool(RegistryUtils.ReadRegistry(regpath, "OneOccurrenceOnly", False, Microsoft.Win32.RegistryHive.CurrentUser))
        IgnoreCase = CBool(RegistryUtils.ReadRegistry(regpath, "IgnoreCase", False, Microsoft.Win32.RegistryHive.CurrentUser))
        AllLevels = CBool(RegistryUtils.ReadRegistry(regpath, "AllLevels", True, Microsoft.Win32.RegistryHive.CurrentUser))
        PartsAndAssemblies = CBool(RegistryUtils.ReadRegistry(regpath, "PartsAndAssemblies", True, Microsoft.Win32.RegistryHive.CurrentUser))
    End Sub
    ''' <summary>
    ''' Show returns at once without waiting for the form to close, so Update ends while the form
    ''' stays open. The form receives every option, the Nothing variables below, and this instance.
    ''' </summary>
    Sub Update()
        Dim oFirstTimeDGV As DataGridView = Nothing ' on first time, Subform not loaded
        Dim SubForm As Form = Nothing
        Dim buttonUndo, buttonCreate, buttonUpdate As Button
        buttonUndo = Nothing : buttonCreate = Nothing : buttonUpdate = Nothing
        Dim f As New FormUpdateSimple(InvApp, True, oFirstTimeDGV, SubForm, buttonUndo, buttonCreate, buttonUpdate, IgnoreCase, AllLevels,
                                      PartsAndAssemblies, IncludeVirtual, notifyifquantityexceeds, LockAfter, FitToScreenOnCreate, InstallLoc,
                                      RenumberBOM, FitToScreen, ZoomWithTransition, includeFNInBOM, OneOccurrenceOnly, attributeSetName, Me)
        f.Show()
    End Sub
    ''' <summary>
    ''' The active edit document must be an assembly, otherwise the assignment on the next line
    ''' fails.
    ''' </summary>
    Sub MainCode2()
        Dim oDoc As AssemblyDocument = InvApp.ActiveEditDocument
        Dim oTrans As Transaction = Nothing
        ' This return comes before the transaction starts, so nothing needs closing.
        ' ReferencedDocuments holds only direct references.
        If oDoc.ReferencedDocuments.Count = 0 Then
            MsgBox("No components in active assembly....nothing to update!" &
                   vbLf & vbLf &
                   "(virtual components are ignored)", , Title)
            Return
        End If

        Dim originaltab As Boolean = False
        Dim originalPane As BrowserPane = Nothing
        ' When another browser tab is open, the Model tab is activated so every component is
        ' processed. The flag makes the end of the run switch back to the tab that was open
        ' before. If activation fails the user is told, but the update still
        ' proceeds.
        If Not ((InvApp.ActiveEditDocument.BrowserPanes.ActivePane.Name.ToUpper).Contains("MODEL")) Then
            originaltab = True
            originalPane = InvApp.ActiveEditDocument.BrowserPanes.ActivePane
            Try '---- Activate MODEL tab to ensure we process every component.....
                InvApp.ActiveEditDocument.BrowserPanes("Model").Activate()
            Catch
                MsgBox("Please activate the model tab in the browser before continuing...." &
                    vbLf & vbLf &
                    "(The Vault tab, or another tab, is currently open)",
                    vbInformation, Title)
            End Try
        End If
        ' Everything up to PerformanceFinishAsm runs inside this transaction, and the Finally
        ' below ends it on every exit.
        oTrans = CreateUpdateCentral.PerformanceStartAsm(InvApp, oDoc, "Assembly FilteringMain3", FastUpdate)
        Try
            Dim oCompDef As AssemblyComponentDefinition = oDoc.ComponentDefinition
            Dim oMgr As RepresentationsManager = oCompDef.RepresentationsManager
            Dim oViewReps As DesignViewRepresentations = oMgr.DesignViewRepresentations
            Dim oTransMgr As TransactionManager = InvApp.TransactionManager
            Dim ListofSingQueryDict As New List(Of Dictionary(Of String, String))
            Dim ListofMultQueryDict As New List(Of Dictionary(Of String, String))
            Dim DictPropstoCheck As New Dictionary(Of String, String)
            ' DictPropsAndComps reaches MainCode empty. GetAllAttributes replaces
            ' DictProcessedSimple with a map from every rep name to 0.
            Dim DictPropsAndComps As New Dictionary(Of ComponentDefinition, Dictionary(Of String, String))
            Dim DictEachValueColl As New Dictionary(Of String, Dictionary(Of String, ObjectCollection))
            Dim DictMultAttrs As New Dictionary(Of String, String)
            Dim DictProcessedSimple As New Dictionary(Of String, Byte)

            '--- Get Single Valued and Multi/Single using FES attributes to get default VR/Colors. Multi - PARAMETER attributes and BOMAttribute 
            Dim oListQuickSingAttributes As New List(Of Dictionary(Of String, String))
            Dim oListQuickMultAttributes As New List(Of Dictionary(Of String, String))
            Dim oListQuickBOMAttributes As New List(Of String)
            ' Besides filling the three lists, this stores CurrViewRepName, which
            ' ResetOriginalViewRep needs at the end of the run.
            GetAllAttributes(InvApp, oListQuickSingAttributes, oListQuickMultAttributes, oListQuickBOMAttributes, DictProcessedSimple)
            ' BuildDictEachValueCollQuick adds each per-value property to DictPropstoCheck with Add,
            ' which throws on a repeat. It must therefore run before BuildDictPropstoCheck below,
            ' which skips keys already present. Its fourth argument fills DictMultAttrs with
            ' property name to full attribute string.
            If oListQuickMultAttributes.Count > 0 Then
                ListofMultQueryDict = BuildListofQueryDictQuick(oListQuickMultAttributes)
                DictEachValueColl = BuildDictEachValueCollQuick(oDoc, DictPropstoCheck, InvApp, DictMultAttrs, ListofMultQueryDict,
                                                            IgnoreCase, AllLevels, PartsAndAssemblies)
            End If
            If oListQuickSingAttributes.Count > 0 Then
                ListofSingQueryDict = BuildListofQueryDictQuick(oListQuickSingAttributes)
            End If
            ' Counts per-value and single-value entries only; the BOM marker is left out, so 2
            ' per-value and 3 single attributes give 5.
            Dim originalcount As Integer = oListQuickMultAttributes.Count + oListQuickSingAttributes.Count
            ' The BOM rep is rebuilt only when some rep carries the BOM marker, and the work goes
            ' through the working rep created here.
            If oListQuickBOMAttributes.Count > 0 Then
                oWIPRep = CreateUpdateCentral.CreateWIPVR(oViewReps, oMgr, WIPViewRepName)
                BOMViewRepCreation.CreateOrUpdateBOM(oWIPRep, InvApp, Title, InstallLoc, BOMViewRepID, BOMAttr, RenumberBOM, IncludeVirtual, FitToScreen,
                                                     ZoomWithTransition, LockAfter, FitToScreenOnCreate, includeFNInBOM, OneOccurrenceOnly, attributeSetName)
            End If

            BuildDictPropstoCheck(DictPropstoCheck, ListofSingQueryDict)

            ' These lists and DatagridView start empty; MainCode receives them by position, so the
            ' argument order must match its signature.
            Dim ListVRALL As New List(Of Integer)
            Dim ListVRCreate As New List(Of Integer)
            Dim ListVRUpdate As New List(Of Integer)
            Dim ListofQueryDictCreate As New List(Of Dictionary(Of String, String))
            Dim DatagridView As DataGridView = Nothing
            CreateUpdateCentral.MainCode(InvApp, oCompDef, oDoc,
                                                    WIPViewRepName, attributeSetName, oViewReps, DictProcessedSimple,
                                                    ListVRALL, ListVRCreate, ListVRUpdate, oListQuickMultAttributes.Count, DictMultAttrs,
                                                    DictPropstoCheck, DictEachValueColl, DictPropsAndComps, ListofQueryDictCreate, ListofSingQueryDict, DatagridView,
                                                    IgnoreCase, IncludeVirtual, PartsAndAssemblies, AllLevels, LockAfter, originalcount, FitToScreenOnCreate)

            ' Runs after MainCode so the user ends on the rep they started from, or on a fallback
            ' rep if that one is gone.
            ResetOriginalViewRep(oMgr, oViewReps)
            ' Errors are swallowed, so a run that never created the working rep passes through
            ' here unharmed.
            Try : oViewReps.Item(WIPViewRepName).Delete() : Catch
            End Try    '---- Delete WIP ViewRep, if exists
            Dim temp As NativeBrowserNodeDefinition
            ' Inventor collections are 1-based, so Item(Count) is the last rep left after the
            ' deletion. The first browser node matching it in the active pane is scrolled into
            ' view.
            temp = oDoc.BrowserPanes.GetNativeBrowserNodeDefinition(oViewReps.Item(oViewReps.Count))
            oDoc.BrowserPanes.ActivePane.TopNode.AllReferencedNodes(temp)(1).EnsureVisible()

            '=========================================

        Finally
            '--- Turn on UI Updating
            CreateUpdateCentral.PerformanceFinishAsm(InvApp, oDoc, oTrans, FastUpdate)
        End Try


        ' Placed after the Finally, so it runs only when no exception escaped the Try; a failure
        ' to reactivate the earlier tab is ignored.
        If originaltab Then
            Try '---- Activate the tab that was active....
                originalPane.Activate()
            Catch
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Sorts every view rep that carries the attribute set by its first attribute's value. Values
    ''' ending in "^Value]" are per-value queries, kept once per distinct string. The exact BOM
    ''' marker is kept once as a plain string. Every other value becomes a single-value query, and
    ''' repeated values are not merged.
    ''' </summary>
    Private Sub GetAllAttributes(ByRef InvApp As Inventor.Application, ByRef oListQuickSingAttributes As List(Of Dictionary(Of String, String)), ByRef oListQuickMultAttributes As List(Of Dictionary(Of String, String)), ByRef oListQuickBOMAttributes As List(Of String), ByRef oVRDict As Dictionary(Of String, Byte))
        Dim oCompDef As AssemblyComponentDefinition = CType(InvApp.ActiveEditDocument, AssemblyDocument).ComponentDefinition
        Dim oMgr As RepresentationsManager = oCompDef.RepresentationsManager
        Dim oViewReps As DesignViewRepresentations = oMgr.DesignViewRepresentations
        Dim oTargetVR As DesignViewRepresentation
        Dim ProcessedMultVals As New List(Of String)
        Dim BOMfound As Boolean = False
        CurrViewRepName = oMgr.ActiveDesignViewRepresentation.Name
        ' oVRDict is ByRef, so this reassignment makes the caller's variable refer to the new
        ' dictionary of all rep names.
        oVRDict = CreateListOfViewReps(oViewReps)
        Dim AttrValue As String
        For Each kvp As KeyValuePair(Of String, Byte) In oVRDict
            oTargetVR = oViewReps.Item(kvp.Key)
            If oTargetVR.AttributeSets.NameIsUsed(attributeSetName) Then
                ' Only Item(1) is read; any further attributes in the set are ignored.
                AttrValue = oTargetVR.AttributeSets(attributeSetName).Item(1).Value
                If AttrValue.EndsWith("^Value]") Then
                    ' Deduplication is by the full attribute string, so two reps with identical
                    ' per-value attributes produce one query.
                    If ProcessedMultVals.Contains(AttrValue) = False Then
                        ProcessedMultVals.Add(AttrValue)
                        Dim sQuickMultDict As New Dictionary(Of String, String)
                        sQuickMultDict.Add("AttrValue", AttrValue)
                        ' The rep name must contain " is"; the text before its first occurrence is
                        ' kept, e.g. "Material is Steel" becomes "Material - Representation For
                        ' Each Value".
                        sQuickMultDict.Add("VRName", Left(oTargetVR.Name, oTargetVR.Name.IndexOf(" is")) & " - Representation For Each Value")
                        oListQuickMultAttributes.Add(sQuickMultDict)
                    End If
                ElseIf AttrValue = BOMAttr Then
                    If BOMfound = False Then ' no dictionary
                        oListQuickBOMAttributes.Add(AttrValue)
                        BOMfound = True
                    End If
                Else
                    Dim sQuickSingDict As New Dictionary(Of String, String)
                    sQuickSingDict.Add("AttrValue", AttrValue)
                    sQuickSingDict.Add("VRName", oTargetVR.Name)
                    oListQuickSingAttributes.Add(sQuickSingDict)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Parses each attribute string into a dictionary. Carets become spaces, the text is split on
    ''' square brackets with empty pieces dropped, and each piece is split on "=". For example,
    ''' "[Prop1=Part^Number][Prop1Set=Design^Tracking]" yields Prop1 = "Part Number" and Prop1Set =
    ''' "Design Tracking".
    ''' </summary>
    Public Shared Function BuildListofQueryDictQuick(ByVal oListQuickAttributes As List(Of Dictionary(Of String, String))) As List(Of Dictionary(Of String, String))
        Dim ListReturn As New List(Of Dictionary(Of String, String))
        For Each kvp As Dictionary(Of String, String) In oListQuickAttributes
            Dim MainArray As String() = kvp.Item("AttrValue").Replace("^", " ").Split(New Char() {"["c, "]"c}, StringSplitOptions.RemoveEmptyEntries)
            ' Every piece must contain "="; with more than one, only the text between the first
            ' and second is kept as the value. A repeated key makes ToDictionary throw.
            Dim NewDict As Dictionary(Of String, String) = MainArray.Select(Function(x) x.Split("="c)).ToDictionary(Function(i) i(0), Function(i) i(1))
            ' AttrFinal keeps the raw caret form. Add throws if parsing already produced a key
            ' named AttrFinal or VRName.
            NewDict.Add("AttrFinal", kvp.Item("AttrValue"))
            NewDict.Add("VRName", kvp.Item("VRName"))
            ListReturn.Add(NewDict)
        Next
        Return ListReturn
    End Function
    ''' <summary>
    ''' Maps each property name, with carets turned into spaces, to the property set named by
    ''' Prop1Set or Prop2Set. Prop1 and Prop1Set must be present in every query; the Prop2 pair is
    ''' optional.
    ''' </summary>
    Public Shared Sub BuildDictPropstoCheck(ByRef DictPropstoCheck As Dictionary(Of String, String), ByVal ListofQueryDict As List(Of Dictionary(Of String, String)))
        Dim NewProp1, NewProp2 As String
        For Each kvp As Dictionary(Of String, String) In ListofQueryDict
            NewProp1 = Replace(kvp.Item("Prop1"), "^", " ")
            If DictPropstoCheck.ContainsKey(NewProp1) = False Then DictPropstoCheck.Add(NewProp1, kvp.Item("Prop1Set"))
            If kvp.ContainsKey("Prop2") Then
                NewProp2 = Replace(kvp.Item("Prop2"), "^", " ")
                If DictPropstoCheck.ContainsKey(NewProp2) = False Then DictPropstoCheck.Add(NewProp2, kvp.Item("Prop2Set"))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Creates an empty value-to-collection dictionary for each per-value property and registers
    ''' the property in DictPropstoCheck and DictMultAttrs. Only after that are referenced documents
    ''' handed to MultipleViewRepCreation.InitialMultQTYCount.
    ''' </summary>
    Function BuildDictEachValueCollQuick(ByRef oDoc As AssemblyDocument, ByRef DictPropstoCheck As Dictionary(Of String, String), ByVal ThisApp As Inventor.Application, ByRef DictMultAttrs As Dictionary(Of String, String),
                                    ByVal ListofMultQuery As List(Of Dictionary(Of String, String)),
                            ByVal IgnoreCase As Boolean, ByVal Allevels As Boolean, ByVal PartsAndAssemblies As Boolean) As Dictionary(Of String, Dictionary(Of String, ObjectCollection))
        Dim IgnoreCaseOrdinal As Boolean = True
        Dim Prop1 As String
        Dim ReturnDict As New Dictionary(Of String, Dictionary(Of String, ObjectCollection))
        Dim PropertyValueDict, NewPropertyValueDict As Dictionary(Of String, ObjectCollection)
        Dim MultiQueryDict As Dictionary(Of String, String)
        Dim UniquePropValues As Integer
        For Each MultiQueryDict In ListofMultQuery
            Prop1 = MultiQueryDict.Item("Prop1")
            Select Case IgnoreCase 'case insensitive read-only property 
                Case True
                    ' IgnoreCaseOrdinal is always True, so this test always passes when IgnoreCase
                    ' is set. With OrdinalIgnoreCase keys, "Steel" and "STEEL" share one
                    ' collection.
                    If IgnoreCase = IgnoreCaseOrdinal Then
                        PropertyValueDict = New Dictionary(Of String, ObjectCollection)(StringComparer.OrdinalIgnoreCase)
                        ReturnDict.Add(Prop1, PropertyValueDict)
                    End If
                Case False
                    NewPropertyValueDict = New Dictionary(Of String, ObjectCollection)
                    ReturnDict.Add(Prop1, NewPropertyValueDict)
            End Select
            ' Add throws if two per-value queries name the same Prop1, or if Prop1 is already
            ' present.
            DictPropstoCheck.Add(Prop1, MultiQueryDict.Item("Prop1Set"))
            DictMultAttrs.Add(Prop1, MultiQueryDict.Item("AttrFinal"))
        Next
        UniquePropValues = 0
        ' AllLevels chooses AllReferencedDocuments, which covers every nesting level, over
        ' ReferencedDocuments, which covers direct references only. Part documents are always
        ' counted, and sub-assemblies only when PartsAndAssemblies is set.
        If AllLevels Then
            If PartsAndAssemblies = False Then
                For Each oRefDoc As Document In oDoc.AllReferencedDocuments '14.2
                    If oRefDoc.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
                        MultipleViewRepCreation.InitialMultQTYCount(oRefDoc, ListofMultQuery, ReturnDict, ThisApp, UniquePropValues)
                    End If
                Next
            Else
                For Each oRefDoc As Document In oDoc.AllReferencedDocuments '14.2
                    If oRefDoc.DocumentType = DocumentTypeEnum.kPartDocumentObject OrElse oRefDoc.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then
                        MultipleViewRepCreation.InitialMultQTYCount(oRefDoc, ListofMultQuery, ReturnDict, ThisApp, UniquePropValues)
                    End If
                Next
            End If
        Else
            If PartsAndAssemblies = False Then
                For Each oRefDoc As Document In oDoc.ReferencedDocuments '14.2
                    If oRefDoc.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
                        MultipleViewRepCreation.InitialMultQTYCount(oRefDoc, ListofMultQuery, ReturnDict, ThisApp, UniquePropValues)
                    End If
                Next
            Else
                For Each oRefDoc As Document In oDoc.ReferencedDocuments '14.2
                    If oRefDoc.DocumentType = DocumentTypeEnum.kPartDocumentObject OrElse oRefDoc.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then
                        MultipleViewRepCreation.InitialMultQTYCount(oRefDoc, ListofMultQuery, ReturnDict, ThisApp, UniquePropValues)
                    End If
                Next
            End If
        End If
        Return ReturnDict
    End Function
    ''' <summary>
    ''' Iterates the collection late-bound and returns each rep name mapped to 0. The ContainsKey
    ''' check stops a repeated name from throwing.
    ''' </summary>
    Public Shared Function CreateListOfViewReps(ByVal oViewReps As Object) As Dictionary(Of String, Byte)
        Dim DictOfAllVRs As New Dictionary(Of String, Byte)
        Dim oVR As DesignViewRepresentation
        For Each oVR In oViewReps
            Dim VRname As String = oVR.Name
            If Not DictOfAllVRs.ContainsKey(VRname) Then DictOfAllVRs.Add(VRname, 0)
        Next
        Return DictOfAllVRs
    End Function
    ''' <summary>
    ''' Tries the rep recorded by GetAllAttributes, then "Default", then "Master".
    ''' </summary>
    Sub ResetOriginalViewRep(ByRef oMgr As RepresentationsManager, ByRef oViewReps As DesignViewRepresentations)
        Dim errFlag As Boolean = False
        Try : oViewReps.Item(CurrViewRepName).Activate() : Catch : errFlag = True : End Try
        If errFlag Then
            Try : oViewReps.Item("Default").Activate()
            Catch
                ' This last attempt is not wrapped, so its exception reaches MainCode2, whose
                ' Finally still ends the transaction.
                oViewReps.Item("Master").Activate()    'Set back to "Master" if no "Default"
            End Try
        End If
    End Sub

End Class
