' Collects chosen property values from the part documents under an assembly, keyed by component
' definition. It can also collect them from virtual component occurrences, keyed by occurrence.
' The top-level builder reads only the assembly's direct references and its first level of
' occurrences, while the all-levels builder reads every referenced document and recurses through
' sub-assemblies. Part values go into the returned dictionary, and virtual values go into the
' caller's oDictVirtOccProps. When RowMultGenCount is above zero, virtual values are also handed
' to MultipleViewRepCreation.AddToDictEachValueVirt.
Imports Inventor

Module OccProcessingParts

    ''' <summary>
    ''' Goes through one level of the assembly doc, and returns a dictionary of Parts and Properties of interest
    ''' </summary>
    ''' <param name="oDoc"></param>
    ''' <param name="DictPropstoCheck"></param>
    ''' <param name="DictEachValueCollector"></param>
    ''' <returns></returns>
    Public Function BuildDictDefPropsPartsTopLevel(ByVal oDoc As AssemblyDocument, ByVal DictPropstoCheck As Dictionary(Of String, String), ByRef DictEachValueCollector As Dictionary(Of String, Dictionary(Of String, ObjectCollection)), ByVal App As Application, ByVal RowMultGenCount As Integer, ByVal IncludeVirtual As Boolean, ByRef oDictVirtOccProps As Dictionary(Of ComponentOccurrence, Dictionary(Of String, String))) As Dictionary(Of ComponentDefinition, Dictionary(Of String, String))

        Dim DictDefProps As New Dictionary(Of ComponentDefinition, Dictionary(Of String, String))
        Dim oAsmCompDef As AssemblyComponentDefinition = oDoc.ComponentDefinition
        Dim GenMult As Boolean
        ' A RowMultGenCount of 0 or less leaves DictEachValueCollector untouched, but
        ' oDictVirtOccProps is still filled when IncludeVirtual is set.
        If RowMultGenCount > 0 Then GenMult = True Else GenMult = False
        ' oCompOcc serves only as the loop variable handed ByRef to the occurrence walker, which
        ' assigns each occurrence to it in turn.
        Dim oCompOcc As ComponentOccurrence = Nothing
        Dim oComps As ComponentOccurrences = oAsmCompDef.Occurrences

        ' ReferencedDocuments yields only documents referenced directly by this assembly, so parts
        ' inside sub-assemblies are not read here. Assembly documents in the list are skipped.
        For Each oRefDoc As Document In oDoc.ReferencedDocuments
            If oRefDoc.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
                'Create DictDefProps only

                CreateCompDefDictPart(DictPropstoCheck, DictDefProps, oRefDoc)
            End If

        Next

        'Process top level occs
        If IncludeVirtual = True Then
            ProcessTopLevelOccs(DictPropstoCheck, oComps, DictEachValueCollector, App, GenMult, oCompOcc, oDictVirtOccProps)
        End If

        Return DictDefProps

    End Function

    ''' <summary>
    ''' Goes through all levels of the assembly doc, and returns a dictionary of Parts and Properties of interest
    ''' </summary>
    ''' <param name="oDoc"></param>
    ''' <param name="DictPropstoCheck"></param>
    ''' <param name="DictEachValueCollector"></param>
    ''' <returns></returns>
    Public Function BuildDictDefPropsPartsAllLevels(ByVal oDoc As AssemblyDocument, ByVal DictPropstoCheck As Dictionary(Of String, String), ByRef DictEachValueCollector As Dictionary(Of String, Dictionary(Of String, ObjectCollection)), ByVal App As Application, ByVal RowMultGenCount As Integer, ByVal IncludeVirtual As Boolean, ByRef oDictVirtOccProps As Dictionary(Of ComponentOccurrence, Dictionary(Of String, String))) As Dictionary(Of ComponentDefinition, Dictionary(Of String, String))

        Dim DictDefProps As New Dictionary(Of ComponentDefinition, Dictionary(Of String, String))

        Dim oAsmCompDef As AssemblyComponentDefinition = oDoc.ComponentDefinition
        Dim GenMult As Boolean
        If RowMultGenCount > 0 Then GenMult = True Else GenMult = False
        ' AllReferencedDocuments reaches documents at every depth, so parts that appear only
        ' inside nested sub-assemblies are included as well.
        For Each oRefDoc As Document In oDoc.AllReferencedDocuments
            If oRefDoc.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
                'Create DictDefProps
                CreateCompDefDictPart(DictPropstoCheck, DictDefProps, oRefDoc)
            End If
        Next

        If IncludeVirtual = True Then
            Dim oComps As ComponentOccurrences = oAsmCompDef.Occurrences
            Dim oCompOcc As ComponentOccurrence = Nothing
            ProcessSubOccs(DictPropstoCheck, oComps, DictEachValueCollector, App, GenMult, oCompOcc, oDictVirtOccProps)
        End If

        Return DictDefProps

    End Function

    ''' <summary>
    ''' Used for processing all Sub Occurrences in a document to create the unique Dictionaries.
    ''' </summary>
    ''' <param name="DictPropstoCheck"></param>
    ''' <param name="oCompOccs"></param>
    ''' <param name="DictEachValueCollector"></param>
    ''' <param name="App"></param>
    ''' <param name="GenMult"></param>
    ''' <param name="oCompOcc"></param>
    ''' <param name="oDictVirtOccProps"></param>
    Public Sub ProcessSubOccs(ByVal DictPropstoCheck As Dictionary(Of String, String), ByVal oCompOccs As ComponentOccurrences, ByRef DictEachValueCollector As Dictionary(Of String, Dictionary(Of String, ObjectCollection)), ByVal App As Application, ByVal GenMult As Boolean, ByRef oCompOcc As ComponentOccurrence, ByRef oDictVirtOccProps As Dictionary(Of ComponentOccurrence, Dictionary(Of String, String)))
        ' The ByRef parameter is the loop variable, so when the walk finishes the caller's
        ' variable holds the last occurrence it assigned, possibly one from a nested level.
        For Each oCompOcc In oCompOccs

            ' Any exception for one occurrence is swallowed, and the loop continues with the next
            ' occurrence instead of stopping the walk.
            Try
                If TypeOf oCompOcc.Definition Is VirtualComponentDefinition Then
                    CreateCompOccDictVirtual(DictPropstoCheck, oCompOcc, DictEachValueCollector, App, GenMult, oDictVirtOccProps)
                ElseIf TypeOf oCompOcc.Definition Is AssemblyComponentDefinition Then
                    ' Recursion follows only assembly definitions, because part values already
                    ' come from the referenced documents. For example, Top containing SubA
                    ' containing virtual V records V after one recursive call on
                    ' SubA.SubOccurrences.
                    ProcessSubOccs(DictPropstoCheck, oCompOcc.SubOccurrences, DictEachValueCollector, App, GenMult, oCompOcc, oDictVirtOccProps)
                End If
            Catch

            End Try

        Next
    End Sub

    ''' <summary>
    ''' This is used for processing the Top level Occurrences to create our Unique Dictionary used as one of the criteria for "Multiple Views"
    ''' </summary>
    ''' <param name="DictPropstoCheck"></param>
    ''' <param name="oCompOccs"></param>
    ''' <param name="DictEachValueCollector"></param>
    ''' <param name="App"></param>
    ''' <param name="GenMult"></param>
    ''' <param name="oCompOcc"></param>
    ''' <param name="oDictVirtOccProps"></param>
    Public Sub ProcessTopLevelOccs(ByVal DictPropstoCheck As Dictionary(Of String, String), ByVal oCompOccs As ComponentOccurrences, ByRef DictEachValueCollector As Dictionary(Of String, Dictionary(Of String, ObjectCollection)), ByVal App As Application, ByVal GenMult As Boolean, ByRef oCompOcc As ComponentOccurrence, ByRef oDictVirtOccProps As Dictionary(Of ComponentOccurrence, Dictionary(Of String, String)))
        For Each oCompOcc In oCompOccs
            Try
                If TypeOf oCompOcc.Definition Is VirtualComponentDefinition Then
                    CreateCompOccDictVirtual(DictPropstoCheck, oCompOcc, DictEachValueCollector, App, GenMult, oDictVirtOccProps)
                End If
            Catch

            End Try

        Next
    End Sub

#Region "Process the Document to create the Dictionary - AllLevels"

    Public Sub CreateCompDefDictPart(ByVal DictPropstoCheck As Dictionary(Of String, String), ByRef DictDefProps As Dictionary(Of ComponentDefinition, Dictionary(Of String, String)), ByVal Doc As PartDocument)
        Dim CompDef As ComponentDefinition = Doc.ComponentDefinition

        ' Dictionary.Add throws if this definition is already a key, so each part document must be
        ' passed once per DictDefProps. The empty inner dictionary exists before any property is
        ' read.
        DictDefProps.Add(CompDef, New Dictionary(Of String, String))
        For Each Entry As KeyValuePair(Of String, String) In DictPropstoCheck
            ' An entry "Material" mapped to "SetA" reads Material from the set named SetA and
            ' stores the result under "Material".
            Dim PropValue As String = GetPropPart(Entry.Value, Entry.Key, Doc)
            ' Nothing or "" becomes "Blank", so each inner dictionary ends with one value per
            ' entry in DictPropstoCheck.
            If String.IsNullOrEmpty(PropValue) = True Then PropValue = "Blank"
            DictDefProps(CompDef).Add(Entry.Key, PropValue)
        Next
    End Sub

    Public Sub CreateCompOccDictVirtual(ByVal DictPropstoCheck As Dictionary(Of String, String), ByVal oCompOcc As ComponentOccurrence, ByRef DictEachValueCollector As Dictionary(Of String, Dictionary(Of String, ObjectCollection)), ByVal App As Application, ByVal GenMult As Boolean, ByRef oDictVirtOccProps As Dictionary(Of ComponentOccurrence, Dictionary(Of String, String)))
        ' An occurrence that is already present is skipped entirely, so reaching it twice neither
        ' throws on Add nor sends its values to the collector a second time.
        If oDictVirtOccProps.ContainsKey(oCompOcc) = False Then
            ' The key is added before values are read. If a lookup throws, the occurrence stays
            ' keyed with only the values read so far, and the check above prevents it from being
            ' filled again.
            oDictVirtOccProps.Add(oCompOcc, New Dictionary(Of String, String))


            For Each Entry As KeyValuePair(Of String, String) In DictPropstoCheck

                Dim PropValue As String = GetPropVirtual(Entry.Value, Entry.Key, oCompOcc)
                If String.IsNullOrEmpty(PropValue) = True Then PropValue = "Blank"
                If GenMult = True Then MultipleViewRepCreation.AddToDictEachValueVirt(DictEachValueCollector, Entry.Key, PropValue, App)
                oDictVirtOccProps(oCompOcc).Add(Entry.Key, PropValue)
            Next
        End If
    End Sub


    Public Function GetPropPart(ByVal PropSet As String, ByVal PropName As String, ByVal Doc As PartDocument) As String
        Dim Prop As [Property]
        ' The set lookup sits outside the Try, so an unknown set name throws to the caller. Only a
        ' missing property inside an existing set yields "DOES NOT EXIST".
        Dim oPropSet As PropertySet = Doc.PropertySets(PropSet)
        Try
            Prop = oPropSet.Item(PropName)
            ' The value is converted to String on return. Because the conversion runs inside the
            ' Try, a conversion failure is also reported as "DOES NOT EXIST".
            Return Prop.Value
        Catch
            Return "DOES NOT EXIST"
        End Try
    End Function

    Public Function GetPropVirtual(ByVal PropSet As String, ByVal PropName As String, ByVal oCompOcc As ComponentOccurrence) As String
        ' The property sets come from the occurrence's definition rather than from a document.
        Dim CompDef As ComponentDefinition = oCompOcc.Definition
        Dim oPropSet As PropertySet = CompDef.PropertySets(PropSet)
        Dim Prop As [Property]
        Try
            Prop = oPropSet.Item(PropName)
            Return Prop.Value
        Catch
            Return "DOES NOT EXIST"
        End Try
    End Function

#End Region


End Module
