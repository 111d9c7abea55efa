' Reads a chosen list of properties from part documents, assembly documents and virtual component
' occurrences into nested dictionaries. Each Create routine loops over DictPropstoCheck (key is
' the property name, value is the property-set name) and calls the matching GetProp reader. Empty
' results become "Blank" and missing properties become "DOES NOT EXIST". Virtual values are also
' passed to the value collector when GenMult is set.
Imports Inventor

Partial Module OccProcessingAsms

#Region "Process the Document to create the Dictionary - AllLevels"

    Public Sub CreateCompOccDictPart(ByVal DictPropstoCheck As Dictionary(Of String, String), ByRef DictDefProps As Dictionary(Of ComponentDefinition, Dictionary(Of String, String)), ByVal Doc As PartDocument)
        Dim CompDef As ComponentDefinition = Doc.ComponentDefinition

        ' The definition is added as a key before any value is read. Dictionary.Add throws if that
        ' definition is already a key, so each part document must reach this routine only once per
        ' DictDefProps.
        DictDefProps.Add(CompDef, New Dictionary(Of String, String))
        For Each Entry As KeyValuePair(Of String, String) In DictPropstoCheck

            Dim PropValue As String = GetPropPart(Entry.Value, Entry.Key, Doc)
            ' Both Nothing and "" become "Blank", so a property "Material" that is set to "" is
            ' stored as "Material" mapped to "Blank". A missing property arrives as "DOES NOT
            ' EXIST" and is kept unchanged.
            If String.IsNullOrEmpty(PropValue) = True Then PropValue = "Blank"
            DictDefProps(CompDef).Add(Entry.Key, PropValue)

        Next
    End Sub

    Public Sub CreateCompOccDictAsm(ByVal DictPropstoCheck As Dictionary(Of String, String), ByRef DictDefProps As Dictionary(Of ComponentDefinition, Dictionary(Of String, String)), ByVal Doc As AssemblyDocument)
        Dim CompDef As ComponentDefinition = Doc.ComponentDefinition

        DictDefProps.Add(CompDef, New Dictionary(Of String, String))
        For Each Entry As KeyValuePair(Of String, String) In DictPropstoCheck

            Dim PropValue As String = GetPropAsm(Entry.Value, Entry.Key, Doc)
            If String.IsNullOrEmpty(PropValue) = True Then PropValue = "Blank"
            DictDefProps(CompDef).Add(Entry.Key, PropValue)

        Next
    End Sub


    Public Sub CreateCompDefDictVirtual(ByVal DictPropstoCheck As Dictionary(Of String, String), ByVal oCompOcc As ComponentOccurrence, ByRef DictEachValueCollector As Dictionary(Of String, Dictionary(Of String, ObjectCollection)), ByVal App As Application, ByVal GenMult As Boolean, ByRef oDictVirtOccProps As Dictionary(Of ComponentOccurrence, Dictionary(Of String, String)))
        ' An occurrence that is already keyed is skipped entirely, so reaching it twice adds no
        ' duplicate key and feeds the collector only once.
        If oDictVirtOccProps.ContainsKey(oCompOcc) = False Then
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
        ' failed property lookup inside the set is turned into "DOES NOT EXIST".
        Dim oPropSet As PropertySet = Doc.PropertySets(PropSet)

        'Handle no property
        Try
            Prop = oPropSet.Item(PropName)
            Return Prop.Value
        Catch
            Return "DOES NOT EXIST"
        End Try
    End Function

    Public Function GetPropAsm(ByVal PropSet As String, ByVal PropName As String, ByVal Doc As AssemblyDocument) As String
        Dim Prop As [Property]
        Dim oPropSet As PropertySet = Doc.PropertySets(PropSet)

        'Handle no property
        Try
            Prop = oPropSet.Item(PropName)
            Return Prop.Value
        Catch
            Return "DOES NOT EXIST"
        End Try
    End Function

    Public Function GetPropVirtual(ByVal PropSet As String, ByVal PropName As String, ByVal oCompOcc As ComponentOccurrence) As String
        Dim CompDef As ComponentDefinition = oCompOcc.Definition
        Dim oPropSet As PropertySet = CompDef.PropertySets(PropSet)
        Dim Prop As [Property]

        'Handle no property
        Try
            Prop = oPropSet.Item(PropName)
            Return Prop.Value
        Catch
            Return "DOES NOT EXIST"
        End Try
    End Function

#End Region

End Module
