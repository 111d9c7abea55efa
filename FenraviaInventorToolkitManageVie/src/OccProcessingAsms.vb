Imports Inventor

Partial Module OccProcessingAsms


    ''' <summary>
    ''' Goes through one level of the assembly doc, and returns a dictionary of Parts and Properties of interest
    ''' </summary>
    ''' <param name="oDoc"></param>
    ''' <param name="DictPropstoCheck"></param>
    ''' <param name="DictEachValueCollector"></param>
    ''' <returns></returns>
    Public Function BuildDictDefPropsAsmTopLevel(ByVal oDoc As AssemblyDocument, ByVal DictPropstoCheck As Dictionary(Of String, String), ByRef DictEachValueCollector As Dictionary(Of String, Dictionary(Of String, ObjectCollection)), ByVal App As Application, ByVal RowMultGenCount As Integer, ByVal IncludeVirtual As Boolean, ByRef oDictVirtOccProps As Dictionary(Of ComponentOccurrence, Dictionary(Of String, String))) As Dictionary(Of ComponentDefinition, Dictionary(Of String, String))

        ' Keyed by component definition, so each referenced part or sub-assembly gets one entry
        ' holding property name to value.
        Dim DictDefProps As New Dictionary(Of ComponentDefinition, Dictionary(Of String, String))
        Dim oAsmCompDef As AssemblyComponentDefinition = oDoc.ComponentDefinition
        Dim GenMult As Boolean
        ' Counts above zero turn on collecting each distinct value for multiple views; zero or
        ' negative leaves DictEachValueCollector untouched.
        If RowMultGenCount > 0 Then GenMult = True Else GenMult = False
        ' Only documents referenced directly by this assembly are visited, so deeper parts and
        ' sub-assemblies are left out. Types other than part and assembly are skipped.
        For Each oRefDoc As Document In oDoc.ReferencedDocuments
            If oRefDoc.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
                'Create DictDefProps only
                CreateCompOccDictPart(DictPropstoCheck, DictDefProps, oRefDoc)
            ElseIf oRefDoc.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then
                'Create DictDefProps
                CreateCompOccDictAsm(DictPropstoCheck, DictDefProps, oRefDoc)
            End If
        Next

        ' Virtual components have no document of their own, so they never appear in the referenced
        ' documents and are reached through the occurrences instead.
        If IncludeVirtual = True Then
            Dim oComps As ComponentOccurrences = oAsmCompDef.Occurrences
            ' Only a holder for the ByRef loop variable; the called loop overwrites it and leaves
            ' it at the last occurrence visited.
            Dim oCompOcc As ComponentOccurrence = Nothing
            ProcessTopLevelOccsAsm(DictPropstoCheck, oComps, DictEachValueCollector, App, GenMult, oCompOcc, oDictVirtOccProps)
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
    Public Function BuildDictDefPropsAsmAllLevels(ByVal oDoc As AssemblyDocument, ByVal DictPropstoCheck As Dictionary(Of String, String), ByRef DictEachValueCollector As Dictionary(Of String, Dictionary(Of String, ObjectCollection)), ByVal App As Application, ByVal RowMultGenCount As Integer, ByVal IncludeVirtual As Boolean, ByRef oDictVirtOccProps As Dictionary(Of ComponentOccurrence, Dictionary(Of String, String))) As Dictionary(Of ComponentDefinition, Dictionary(Of String, String))

        Dim DictDefProps As New Dictionary(Of ComponentDefinition, Dictionary(Of String, String))

        Dim oAsmCompDef As AssemblyComponentDefinition = oDoc.ComponentDefinition
        Dim GenMult As Boolean
        If RowMultGenCount > 0 Then GenMult = True Else GenMult = False
        ' AllReferencedDocuments covers every depth, so nested parts and sub-assemblies each get
        ' one entry here.
        For Each oRefDoc As Document In oDoc.AllReferencedDocuments
            If oRefDoc.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
                'Create DictDefProps
                OccProcessingParts.CreateCompDefDictPart(DictPropstoCheck, DictDefProps, oRefDoc)
            ElseIf oRefDoc.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then
                CreateCompOccDictAsm(DictPropstoCheck, DictDefProps, oRefDoc)
            End If
        Next

        If IncludeVirtual = True Then
            Dim oComps As ComponentOccurrences = oAsmCompDef.Occurrences
            Dim oCompOcc As ComponentOccurrence = Nothing
            ' Walks occurrences recursively, so virtual components inside sub-assemblies are also
            ' recorded.
            ProcessSubOccsAsm(DictPropstoCheck, oComps, DictEachValueCollector, App, GenMult, oCompOcc, oDictVirtOccProps)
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
    Public Sub ProcessSubOccsAsm(ByVal DictPropstoCheck As Dictionary(Of String, String), ByVal oCompOccs As ComponentOccurrences, ByRef DictEachValueCollector As Dictionary(Of String, Dictionary(Of String, ObjectCollection)), ByVal App As Application, ByVal GenMult As Boolean, ByRef oCompOcc As ComponentOccurrence, ByRef oDictVirtOccProps As Dictionary(Of ComponentOccurrence, Dictionary(Of String, String)))
        ' oCompOcc is the caller's ByRef variable and is reassigned on each pass. The nested call
        ' below reuses it as its own loop variable, so nothing later in an iteration may rely on
        ' it.
        For Each oCompOcc In oCompOccs

            ' Any failure, such as a property set name missing on a virtual definition, is
            ' absorbed so one occurrence does not stop the walk.
            Try
                ' Part occurrences are ignored here because parts are already collected from the
                ' referenced documents.
                If TypeOf oCompOcc.Definition Is VirtualComponentDefinition Then
                    CreateCompDefDictVirtual(DictPropstoCheck, oCompOcc, DictEachValueCollector, App, GenMult, oDictVirtOccProps)
                ElseIf TypeOf oCompOcc.Definition Is AssemblyComponentDefinition Then
                    OccProcessingParts.ProcessSubOccs(DictPropstoCheck, oCompOcc.SubOccurrences, DictEachValueCollector, App, GenMult, oCompOcc, oDictVirtOccProps)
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
    Public Sub ProcessTopLevelOccsAsm(ByVal DictPropstoCheck As Dictionary(Of String, String), ByVal oCompOccs As ComponentOccurrences, ByRef DictEachValueCollector As Dictionary(Of String, Dictionary(Of String, ObjectCollection)), ByVal App As Application, ByVal GenMult As Boolean, ByRef oCompOcc As ComponentOccurrence, ByRef oDictVirtOccProps As Dictionary(Of ComponentOccurrence, Dictionary(Of String, String)))
        ' No recursion: only virtual components placed directly in this assembly are recorded.
        For Each oCompOcc In oCompOccs
            Try
                If TypeOf oCompOcc.Definition Is VirtualComponentDefinition Then
                    OccProcessingParts.CreateCompOccDictVirtual(DictPropstoCheck, oCompOcc, DictEachValueCollector, App, GenMult, oDictVirtOccProps)
                End If
            Catch

            End Try

        Next
    End Sub

End Module
