Imports Inventor
Imports Microsoft.Win32
Imports Fenravia.InventorToolkit.Base
''' <summary>
''' Ribbon command that writes aligned extents of single-body parts into custom properties. Its
''' options persist in the registry under the path ending in "Extents".
''' </summary>
Public Class ExtentsCommand
    Inherits CustomCommand

#Region "Settings"
    ' The command's registry key and its settings (the defaults are in the constructor).
    Private regpath As String
    Private length1Name As String
    Private Length2Name As String
    Private Length3Name As String
    Private SheetMetalLengthName As String
    Private SheetMetalWidthName As String
    Private SheetMetalThicknessName As String
    Private RunOnSave As Boolean
    Private WriteNormal As Boolean
    Private WriteSheetMetalFolded As Boolean
    Private WriteSheetMetalFlat As Boolean
    Private ExtentsDecimalPlaces As Integer
    Private GeneralPrecision As Double
    Private iPropPrecision As String

    Private Const length1NameRegKey As String = "Length1Name"
    Private Const length2NameRegKey As String = "Length2Name"
    Private Const length3NameRegKey As String = "Length3Name"
    Private Const SheetMetalLengthNameRegKey As String = "SheetMetalLengthName"
    Private Const SheetMetalWidthNameRegKey As String = "SheetMetalWidthName"
    Private Const SheetMetalThicknessNameRegKey As String = "SheetMetalThicknessName"
    Private Const RunOnSaveRegKey As String = "RunOnSave"
    Private Const WriteNormalRegKey As String = "WriteNormal"
    Private Const WriteSheetMetalFoldedRegKey As String = "WriteSheetMetalFolded"
    Private Const WriteSheetMetalFlatRegKey As String = "WriteSheetMetalFlat"
    Private Const ExtentsDecimalPlacesRegKey As String = "ExtentsDecimalPlaces"
    Private Const GeneralPrecisionRegKey As String = "GeneralPrecision"
    Private Const iPropPrecisionRegKey As String = "iPropPrecision"
#End Region

#Region "CommandDefinition"
    Public Sub New(cmdClientID As String, appLevel As Integer, inventorApp As Inventor.Application, ByVal registrypath As String)
        'Add to the list of custom icons for the project
        cmdStdIcon = My.Resources.ButtonAlignedExtentsSmall
        cmdLargeIcon = My.Resources.ButtonAlignedExtentsLarge

        'First use the CreateButton class from the Base project to create the button on the Inventor ribbon
        Me.CreateButton(1, appLevel, inventorApp, "Extents", cmdInternalName, _
                        CommandTypesEnum.kFileOperationsCmdType, cmdClientID, cmdDescription, cmdTooltip, _
                        cmdStdIcon, cmdLargeIcon, _
                        ButtonDisplayEnum.kAlwaysDisplayText, False)
        regpath = registrypath & "Extents"

        ' Settings are read from the current user's registry under regpath, using the third
        ' argument when a value is missing. The three precision values are read independently, so
        ' they only agree when set through ExtentsDecimalPlacesOption.
        length1Name = CStr(Fenravia.Common.NetUtils.RegistryUtils.ReadRegistry(regpath, length1NameRegKey, "Length", RegistryHive.CurrentUser))
        Length2Name = CStr(Fenravia.Common.NetUtils.RegistryUtils.ReadRegistry(regpath, length2NameRegKey, "Width", RegistryHive.CurrentUser))
        Length3Name = CStr(Fenravia.Common.NetUtils.RegistryUtils.ReadRegistry(regpath, length3NameRegKey, "Thk", RegistryHive.CurrentUser))
        SheetMetalLengthName = CStr(Fenravia.Common.NetUtils.RegistryUtils.ReadRegistry(regpath, SheetMetalLengthNameRegKey, "SheetLength", RegistryHive.CurrentUser))
        SheetMetalWidthName = CStr(Fenravia.Common.NetUtils.RegistryUtils.ReadRegistry(regpath, SheetMetalWidthNameRegKey, "SheetWidth", RegistryHive.CurrentUser))
        SheetMetalThicknessName = CStr(Fenravia.Common.NetUtils.RegistryUtils.ReadRegistry(regpath, SheetMetalThicknessNameRegKey, "Thickness", RegistryHive.CurrentUser))

        RunOnSave = CBool(Fenravia.Common.NetUtils.RegistryUtils.ReadRegistry(regpath, RunOnSaveRegKey, False, RegistryHive.CurrentUser))
        WriteNormal = CBool(Fenravia.Common.NetUtils.RegistryUtils.ReadRegistry(regpath, WriteNormalRegKey, True, RegistryHive.CurrentUser))
        WriteSheetMetalFolded = CBool(Fenravia.Common.NetUtils.RegistryUtils.ReadRegistry(regpath, WriteSheetMetalFoldedRegKey, True, RegistryHive.CurrentUser))
        WriteSheetMetalFlat = CBool(Fenravia.Common.NetUtils.RegistryUtils.ReadRegistry(regpath, WriteSheetMetalFlatRegKey, True, RegistryHive.CurrentUser))
        ExtentsDecimalPlaces = CInt(Fenravia.Common.NetUtils.RegistryUtils.ReadRegistry(regpath, ExtentsDecimalPlacesRegKey, 2, RegistryHive.CurrentUser))
        GeneralPrecision = CDbl(Fenravia.Common.NetUtils.RegistryUtils.ReadRegistry(regpath, GeneralPrecisionRegKey, 0.00001, RegistryHive.CurrentUser))
        iPropPrecision = CStr(Fenravia.Common.NetUtils.RegistryUtils.ReadRegistry(regpath, iPropPrecisionRegKey, "0.00", RegistryHive.CurrentUser))

    End Sub

    Protected Overrides Sub ButtonDefinition_OnExecute(Context As Inventor.NameValueMap)
        ' A command that is already running is stopped before a new run starts.
        If Me.Level Then
            If m_commandIsRunning Then
                StopCommand()
            End If

            ExecuteCommand()
        End If
    End Sub

    Public Overrides Sub ExecuteCommand()
        ' An empty title is used for the message box; the save handler passes "Extents".
        GetAlignedExtents("")
    End Sub

    ''' <summary>
    ''' Runs only before an assembly is saved, and only when RunOnSave is set. Errors are swallowed
    ''' so the save goes ahead. kEventNotHandled leaves the save itself to the application.
    ''' </summary>
    Public Overrides Sub AppEvent_OnSaveDocument_Handler(ByVal DocumentObject As _Document, ByVal BeforeOrAfter As EventTimingEnum, ByVal Context As NameValueMap, ByRef HandlingCode As HandlingCodeEnum)
        If BeforeOrAfter = EventTimingEnum.kBefore Then
            If DocumentObject.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then
                If RunOnSave Then
                    Try
                        GetAlignedExtents("Extents")
                    Catch ex As Exception

                    End Try
                End If
            End If
        End If
        HandlingCode = HandlingCodeEnum.kEventNotHandled
    End Sub

#End Region

#Region "Toolkit Specific Code"
    ''' <summary>
    ''' Stops with a message when every write option is off. All property edits run inside one
    ''' transaction named "Extents", which is aborted if an exception reaches this level.
    ''' </summary>
    Private Sub GetAlignedExtents(ByVal title As String)
        If WriteNormal = False And WriteSheetMetalFolded = False And WriteSheetMetalFlat = False Then
            MsgBox("You have currently specified to not include any custom iProperties. Please use the 'Options' tool to specify which custom iProperties you would like created.", MsgBoxStyle.OkOnly, title)
            Exit Sub
        End If

        Dim oTran As Transaction = Nothing
        Dim oAsm As AssemblyDocument = m_application.ActiveEditDocument

        oTran = m_application.TransactionManager.StartTransaction(oAsm, "Extents")
        Try

            EtAlignedExtents(oAsm)
            oTran.End()
            m_application.StatusBarText = "Extents Command Complete"
        Catch
            oTran.Abort()
            m_application.StatusBarText = "Extents Command Failed"
        End Try
    End Sub

    ''' <summary>
    ''' Selects single-body, modifiable parts that still have occurrences in the assembly and whose
    ''' type has a write option on. For each, it aligns a transient copy of the body to its largest
    ''' planar face and writes the measured sizes. Errors after the first line are caught and
    ''' dropped here.
    ''' </summary>
    Private Sub EtAlignedExtents(ByVal oAsm As AssemblyDocument)
        Dim oAsmDef As AssemblyComponentDefinition = oAsm.ComponentDefinition
        Try
            Dim oCompOccs As ComponentOccurrences = oAsmDef.Occurrences

            Dim oProcessedDocsDictNames As New Dictionary(Of String, Byte)
            Dim oAllDocs As DocumentsEnumerator = oAsm.AllReferencedDocuments
            Dim iPartCount As Integer = 0
            Dim oPartDocsToProcess As New List(Of PartDocument)
            Dim oIgnoredPartsDict As New Dictionary(Of PartDocument, String)

            For Each oDoc As Document In oAllDocs
                ' Documents that are referenced but no longer placed are recorded by display name
                ' and skipped.
                If oProcessedDocsDictNames.ContainsKey(oDoc.DisplayName) = False AndAlso oCompOccs.AllReferencedOccurrences(oDoc).Count = 0 Then
                    'Ignore documents that no longer have occurrences in this assembly
                    oProcessedDocsDictNames.Add(oDoc.DisplayName, 0)
                ElseIf oDoc.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
                    'Possible candidate for unfolding and moving
                    If CObj(oDoc).ComponentDefinition.HasMultipleSolidBodies = False Then
                        If oDoc.IsModifiable Then
                            ' This subtype ID is the one CollectPartData uses to mark a part as
                            ' sheet metal.
                            If oDoc.DocumentSubType.DocumentSubTypeID = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}" Then
                                ' Sheet metal parts are kept when either sheet metal option is on;
                                ' other parts only when WriteNormal is on.
                                If WriteSheetMetalFolded OrElse WriteSheetMetalFlat Then
                                Else
                                    Continue For
                                End If
                            Else
                                If WriteNormal = False Then
                                    Continue For
                                End If
                            End If
                            oPartDocsToProcess.Add(CType(oDoc, PartDocument))
                        Else
                            oIgnoredPartsDict.Add(CType(oDoc, PartDocument), "Part is not modifiable - this part has been ignored...")
                        End If
                    Else
                        oIgnoredPartsDict.Add(CType(oDoc, PartDocument), "Part contains more than one solid body - this part has been ignored...")
                    End If
                End If
            Next
            iPartCount = oPartDocsToProcess.Count
            If iPartCount = 0 Then
                m_application.StatusBarText = "No writeable single solid-body part components exist..."
                ' Interaction is re-enabled before the early exit so the interface is not left
                ' locked.
                m_application.UserInterfaceManager.UserInteractionDisabled = False
                Exit Sub
            End If

            Dim oSortedPartsData As SortedDictionary(Of Double, List(Of Dictionary(Of String, Object))) = CollectPartData(oAsm, False, oPartDocsToProcess, iPartCount)

            Dim TempBody As Inventor.SurfaceBody = Nothing
            Dim oTO As TransientObjects = m_application.TransientObjects
            Dim oTG As TransientGeometry = m_application.TransientGeometry
            Dim oTB As TransientBRep = m_application.TransientBRep
            Dim iProcessQTY As Integer = 0

            ' SortedDictionary yields keys in ascending order. iProcessQTY counts every part
            ' reached, including those skipped below, so it matches the total in the status text.
            For Each kvp As KeyValuePair(Of Double, List(Of Dictionary(Of String, Object))) In oSortedPartsData
                Dim oLVPartsList As List(Of Dictionary(Of String, Object)) = kvp.Value
                For ipartCounter As Integer = 0 To oLVPartsList.Count - 1
                    iProcessQTY += 1
                    Dim oPartDat As Dictionary(Of String, Object) = oLVPartsList(ipartCounter)

                    m_application.StatusBarText = "Writing iProperties: " & iProcessQTY & " of " & iPartCount & "..."

                    ' Parts whose largest face gave no rotation matrix have no AlignMatrices entry
                    ' and get no properties.
                    If oPartDat.ContainsKey("AlignMatrices") Then
                        Dim partBody As Inventor.SurfaceBody = CType(oPartDat.Item("Solid Body"), SurfaceBody)
                        'Create new transient body
                        TempBody = oTB.Copy(partBody)

                        ' Only the first candidate matrix is used here.
                        oTB.Transform(TempBody, CType(oPartDat.Item("AlignMatrices").Item(0), Matrix))

                        Dim dIPropsArr(2) As Double ' Extents will be loaded to this array

                        If GetExtentsAndMovetoOrigin(TempBody, False, Nothing, True, dIPropsArr, oTG, oTO) = False Then
                            MsgBox("Get extents failed for component " & oPartDat.Item("Part Document").FullFileName & " - please contact developer....")
                        Else
                            ' Sheet metal parts still reach the WriteNormal block below; this
                            ' branch only adds the flat and folded writes.
                            If oPartDat("Is Sheet Metal") = True Then
                                If WriteSheetMetalFlat Then
                                    If IsNothing(oPartDat("Flat Pattern")) Then
                                        ' If the part cannot be unfolded, Continue For moves to
                                        ' the next part and nothing at all is written for this
                                        ' one.
                                        If GetFlatPattern(oPartDat("Part Document")) = False Then
                                            Continue For
                                        End If
                                    End If

                                    Dim oSMDef As SheetMetalComponentDefinition = CType(oPartDat.Item("Part Document").ComponentDefinition, SheetMetalComponentDefinition)
                                    ' Each write has its own Try so that one failure does not stop
                                    ' the others. Errors are dropped silently.
                                    Try
                                        WriteSheetMetalExtents(oPartDat("Part Document"), oSMDef)
                                    Catch
                                    End Try
                                End If
                                Try
                                    If WriteSheetMetalFolded Then
                                        WriteExtents(oPartDat("Part Document"), dIPropsArr)
                                    End If
                                Catch
                                End Try
                            End If
                            Try
                                If WriteNormal Then
                                    WriteExtents(oPartDat("Part Document"), dIPropsArr)
                                End If
                            Catch
                            End Try

                        End If
                    End If
                Next

            Next
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Unfolds a sheet metal part to create its flat pattern. It first tries Unfold on the document
    ''' as given, then again after opening it invisibly. Returns False only when both attempts fail,
    ''' and in that case the document is closed without saving.
    ''' </summary>
    Private Function GetFlatPattern(ByRef oPDoc As PartDocument) As Boolean
        m_application.ScreenUpdating = False
        Dim oSMDef As SheetMetalComponentDefinition = CType(oPDoc.ComponentDefinition,  _
                                                            SheetMetalComponentDefinition)
        Try
            Try
                oSMDef.Unfold()
                Try
                    Dim View1 As Inventor.View = oPDoc.Views(1)
                    View1.Close()
                Catch
                    'View already closed
                End Try

            Catch
                ' oSMDef.Unfold fails on certain files on unopened documents (of type kStampedPart, for example)
                Try
                    m_application.StatusBarText = "Attempting Unfold - file: " & oPDoc.DisplayName & "..."
                    ' The second argument False opens the document without a visible window.
                    m_application.Documents.Open(oPDoc.FullDocumentName, False)
                    oSMDef.Unfold()
                Catch
                    ' Close(True) skips saving.
                    oPDoc.Close(True)
                    Return False
                End Try
            End Try
        Catch
        Finally
            ' Finally runs on every exit, including Return False, so screen updating is always
            ' switched back on.
            m_application.ScreenUpdating = True
            m_application.Visible = False
            m_application.Visible = True
            m_application.ActiveView.Update()
        End Try
        Return True

    End Function

    ''' <summary>
    ''' Writes the flat pattern length and width in mm, and the thickness in the part's own length
    ''' units. Length and width come from the flat pattern, so it must exist before this call.
    ''' </summary>
    Private Sub WriteSheetMetalExtents(ByRef oDoc As PartDocument, ByRef oSMDef As SheetMetalComponentDefinition)
        Dim oPropSet As PropertySet
        Dim dLength As Decimal
        Dim dWidth As Decimal

        'Sheetmetal length and width is written to the part document, in UNFOLDED state
        With oSMDef.FlatPattern
            dLength = CType(.Length, Decimal)
            dWidth = CType(.Width, Decimal)
        End With

        oPropSet = oDoc.PropertySets.Item("Inventor User Defined Properties")
        'Convert the flat pattern length and width from cm to mm and store them as formatted text
        Try
            ' An existing property receives formatted text, while a new one is created from the
            ' parsed Double. The stored type therefore depends on whether the property already
            ' existed. Example with "0.00": a flat length of 45.678 cm becomes 456.78.
            oPropSet.Item(SheetMetalLengthName).Value = (dLength * 10).ToString(iPropPrecision)
        Catch  'If this iProperty does not exist, add it
            oPropSet.Add(CDbl((dLength * 10).ToString(iPropPrecision)), SheetMetalLengthName)
        End Try
        Try
            oPropSet.Item(SheetMetalWidthName).Value = (dWidth * 10).ToString(iPropPrecision)
        Catch  'If this iProperty does not exist, add it
            oPropSet.Add(CDbl((dWidth * 10).ToString(iPropPrecision)), SheetMetalWidthName)
        End Try

        Dim sThickness As String = GetFormattedThickness(oSMDef)

        Try
            oPropSet.Item(SheetMetalThicknessName).Value = CDbl(sThickness)
        Catch  'If this iProperty does not exist, add it
            oPropSet.Add(CDbl(sThickness), SheetMetalThicknessName)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the thickness as text in the document's length units. ModelValue is in cm: mm
    ''' multiplies by 10, inch divides by 2.54, and any other unit is left in cm. Example with
    ''' "0.00": 0.3 cm gives 3.00 in mm and 0.12 in inches.
    ''' </summary>
    Private Function GetFormattedThickness(ByVal oSMCompDef As SheetMetalComponentDefinition) As String
        Dim dThickness As Double = oSMCompDef.Thickness.ModelValue
        'Convert the thickness distance value to the part's length units -- MODEL VALUE always returns a value in CM internally, irrespective of part UOM
        Select Case CType(oSMCompDef.Document.UnitsOfMeasure, UnitsOfMeasure).LengthUnits
            Case UnitsTypeEnum.kMillimeterLengthUnits
                dThickness = dThickness * 10
            Case UnitsTypeEnum.kInchLengthUnits
                dThickness = dThickness / 2.54
            Case UnitsTypeEnum.kCentimeterLengthUnits  'No conversion necessary
        End Select
        Return dThickness.ToString(iPropPrecision)
    End Function

    ''' <summary>
    ''' Builds alignment data for each part: first solid body, sheet metal state and flat pattern,
    ''' largest planar face area and rotation matrices. Results are grouped by a body-derived key in
    ''' a SortedDictionary. The caller therefore walks parts in ascending key order, and parts
    ''' sharing a key share one list. Parts without a body, without a planar face, or whose key
    ''' cannot be computed are left out.
    ''' </summary>
    Private Function CollectPartData(ByRef oDoc As AssemblyDocument, ByVal CollectAllMatrices As Boolean, ByRef PartsToProcess As List(Of PartDocument), ByVal PartQTY As Integer) As SortedDictionary(Of Double, List(Of Dictionary(Of String, Object)))
        Dim iProcessCount As Integer = 1
        Dim oTO As TransientObjects = m_application.TransientObjects
        Dim oTG As TransientGeometry = m_application.TransientGeometry
        Dim oTB As TransientBRep = m_application.TransientBRep
        Dim oMIdentity As Matrix = oTG.CreateMatrix()

        Dim oSortedPartsData As New SortedDictionary(Of Double, List(Of Dictionary(Of String, Object)))
        Dim oMatrixList As New Dictionary(Of PartDocument, Dictionary(Of String, Object))
        Dim oPartDoc As PartDocument = Nothing

        For Each oPartDoc In PartsToProcess
            m_application.StatusBarText = "Processing part " & iProcessCount & " of " & PartQTY & "..."
            Dim oParaPartDef As PartComponentDefinition = oPartDoc.ComponentDefinition
            Dim oTmpSB As Inventor.SurfaceBody = Nothing
            Dim oSBs As SurfaceBodies = oPartDoc.ComponentDefinition.SurfaceBodies
            Dim oNonParamFeats As NonParametricBaseFeatures = oParaPartDef.Features.NonParametricBaseFeatures
            Dim sFullName As String = oPartDoc.FullFileName

            Try
                ' Item(1) throws when the part has no body, and the catch skips the part.
                oTmpSB = CType(oParaPartDef.SurfaceBodies.Item(1), Inventor.SurfaceBody)
                'If the part does not have a solid body, skip
            Catch
                ' iProcessCount is advanced on every skip, so the status text still counts each
                ' part.
                iProcessCount += 1
                Continue For
            End Try
            Dim oFace As Face = Nothing
            Dim partDataDict As New Dictionary(Of String, Object) From {{"Part Document", oPartDoc},
                                                                        {"Part Number Prop", oPartDoc.PropertySets.Item("Design Tracking Properties").Item("Part Number")}}
            partDataDict.Add("Part Number Val", partDataDict("Part Number Prop").Value)
            partDataDict.Add("SolidName", oTmpSB.Name)
            partDataDict.Add("Solid Body", oTmpSB)

            ' This is the same subtype test as in EtAlignedExtents. The two must stay in step,
            ' because this flag picks the sheet metal write path.
            If oPartDoc.DocumentSubType.DocumentSubTypeID = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}" Then
                partDataDict.Add("Is Sheet Metal", True)
                Dim oSMDef As SheetMetalComponentDefinition = CType(oPartDoc.ComponentDefinition, SheetMetalComponentDefinition)
                ' A part never unfolded has no flat pattern. Nothing is stored, so the writer
                ' unfolds the part first.
                If IsNothing(oSMDef.FlatPattern) Then
                    partDataDict.Add("Flat Pattern", Nothing)
                Else
                    partDataDict.Add("Flat Pattern", oSMDef.FlatPattern)
                End If

            Else
                partDataDict.Add("Is Sheet Metal", False)
            End If

            'Find all the planar faces of this surface body that are not themselves a hole (i.e. negative material)
            'create list of faces & get area of largest non-hole face
            Dim oLargestFaces As List(Of Face) = Nothing
            Dim dAreaCheck As Double = 0.0#
            oLargestFaces = FindLargestFace(CType(oTmpSB.Faces, Faces), dAreaCheck)
            If IsNothing(oLargestFaces) OrElse oLargestFaces.Count = 0 Then
                iProcessCount += 1
                Continue For
            End If
            partDataDict.Add("LargestFaceArea", dAreaCheck)
            'Determine the minimum area face that has the maximum area to prevent trying to align to holes

            'Now gather all information needed to align finalized part orientation data into the dictionary, keyed by the body volume truncated to two decimals
            Dim dVolumeKey As Double = 0.0
            For Each oFace In oLargestFaces
                'Get the rotation matrices and return ONLY BEST MATCH FOR ALIGNMENT MATRICES

                Dim oRotationMatrices As List(Of Matrix) = GetRotationMatrices(oFace, oParaPartDef, oTB, _
                                                                               oTO, oTG, oNonParamFeats,  _
                                                                               oMatrixList, CollectAllMatrices)
                If oRotationMatrices.Count = 0 Then
                    Continue For
                Else
                    If partDataDict.ContainsKey("AlignMatrices") Then
                        For Each oMatrix As Matrix In oRotationMatrices
                            partDataDict("AlignMatrices").Add(oMatrix)
                        Next
                    Else
                        partDataDict.Add("AlignMatrices", oRotationMatrices)
                    End If

                End If
                ' With CollectAllMatrices False only one face gives matrices. If a face gives
                ' none, the next equally large face is tried, because Continue For above bypasses
                ' this exit.
                If CollectAllMatrices = False Then Exit For
            Next
            dVolumeKey = 0.0
            Try
                ' The value passes through TruncateDoubletoDecimals with 2 before use as a key, so
                ' bodies that agree after that step fall into one list. A failure here drops the
                ' part.
                dVolumeKey = Fenravia.Common.NetUtils.MathUtils.TruncateDoubletoDecimals(oTmpSB.Volume(GeneralPrecision), 2)
            Catch
                iProcessCount += 1
                Continue For
            End Try
            If oSortedPartsData.ContainsKey(dVolumeKey) Then
                oSortedPartsData(dVolumeKey).Add(partDataDict)
            Else
                Dim iPartList As List(Of Dictionary(Of String, Object))
                iPartList = New List(Of Dictionary(Of String, Object)) From {partDataDict}
                oSortedPartsData.Add(dVolumeKey, iPartList)
            End If
            iProcessCount += 1
        Next

        Return oSortedPartsData
    End Function

    ''' <summary>
    ''' Measures the axis-aligned box of a body from its facet points. It can build a translation
    ''' that moves the box minimum to the origin. It can also fill Extents with the three box sizes
    ''' in mm, largest first.
    ''' </summary>
    Private Function GetExtentsAndMovetoOrigin(ByVal RotatedBody As SurfaceBody, ByVal MoveRequired As Boolean, _
                                               ByRef Move As Matrix, ByVal ExtentsRequired As Boolean, _
                                               ByRef Extents() As Double, _
                                               ByRef oTG As TransientGeometry, ByRef oTO As TransientObjects) As Boolean
        '##Returns all volume extents in cm
        Dim dBoxMax(2) As Double  'Define vertex row extents for max and min
        Dim dBoxMin(2) As Double  'dMin (Min X, Min Y, Min Z)
        Dim Min_X As Double
        Dim Min_Y As Double
        Dim Min_Z As Double
        Dim Max_X As Double
        Dim Max_Y As Double
        Dim Max_Z As Double
        Dim First As Boolean = True
        Dim FacetCount As Long
        Dim FacetPointCount As Long
        Dim FacetPointArray() As Double = New Double() {}
        Dim NormalArray() As Double = New Double() {}
        Dim FacetIndexArray() As Integer = New Integer() {}
        Dim itol As Long
        Dim dMinTol As Double
        If RotatedBody.IsTransient = False Then
            '##When surface body is NOT transient (always used for TRUE Surface Bodies, i.e. bodies NOT within an assembly)
            'variable needs to be defined, as it
            'returns a simple array. !!!!
            Dim sbConstraints() As Double = New Double() {}
            With RotatedBody
                .GetExistingFacetTolerances(itol, sbConstraints)
                Dim i As Long
                'Extract the FINEST TOLERANCE from the constraint array
                dMinTol = 0.01
                For i = 0 To itol - 1
                    If i = 0 Then
                        dMinTol = sbConstraints(0)
                    Else
                        If sbConstraints(i) < dMinTol Then
                            dMinTol = sbConstraints(i)
                        End If
                    End If
                Next
            End With
        Else
            '##When surface body IS transient (only ever used for bodies within an assembly that may need to be re-oriented in order to 
            'get true extents, such that the cultune method fails when to the UNROTATED transient body
            'These new options specify the use of a points array and a facet normal array to return the 'true' extents
            Dim oNameValueMap As NameValueMap = oTO.CreateNameValueMap()
            'ConversionMode of 0 is DYNAMIC so face tessellation will be more accurate near the curve and less ' accurate away from the curve
            oNameValueMap.Value("ConversionMode") = 0
            ' The chord tolerance 0.01 is in cm, the API's internal length unit. It sets how
            ' closely facet points follow curved faces, and so how accurate the extents are.
            With RotatedBody
                Dim dMaxTolerance As Double = 0.01
                Dim intActualTolsReturned As Integer
                'Facet index array only provided for completeness of syntax for for getting index array for mesh triangles
                'second argument specified the defined chord precision for the triangulation of the facets in model space
                .CalculateFacetsWithOptions(0.01, oNameValueMap, FacetPointCount, FacetCount, FacetPointArray, NormalArray, FacetIndexArray)
            End With
        End If
        'Use the array to find extents by interrogation of all 'verticies'

        Dim Number As Long
        ' Find the maximum and minimum extents
        For Number = 0 To FacetPointCount - 1
            ' FacetPointArray holds x, y, z triples, so point k sits at 3k, 3k+1 and 3k+2. With no
            ' facet points the limits stay 0 and all extents come out 0.
            If First Then
                '##Set the initial values of BoxMax and BoxMin.
                Min_X = FacetPointArray(Number * 3 + 0)
                Min_Y = FacetPointArray(Number * 3 + 1)
                Min_Z = FacetPointArray(Number * 3 + 2)
                Max_X = FacetPointArray(Number * 3 + 0)
                Max_Y = FacetPointArray(Number * 3 + 1)
                Max_Z = FacetPointArray(Number * 3 + 2)
                First = False
            Else
                '##Check if the current point is outside the current limits.
                If FacetPointArray(Number * 3 + 0) < Min_X Then Min_X =  _
                    FacetPointArray(Number * 3 + 0)
                If FacetPointArray(Number * 3 + 1) < Min_Y Then Min_Y =  _
                    FacetPointArray(Number * 3 + 1)
                If FacetPointArray(Number * 3 + 2) < Min_Z Then Min_Z =  _
                    FacetPointArray(Number * 3 + 2)
                If FacetPointArray(Number * 3 + 0) > Max_X Then Max_X =  _
                    FacetPointArray(Number * 3 + 0)
                If FacetPointArray(Number * 3 + 1) > Max_Y Then Max_Y =  _
                    FacetPointArray(Number * 3 + 1)
                If FacetPointArray(Number * 3 + 2) > Max_Z Then Max_Z =  _
                    FacetPointArray(Number * 3 + 2)
            End If
        Next Number

        dBoxMin(0) = Min_X
        dBoxMin(1) = Min_Y
        dBoxMin(2) = Min_Z

        dBoxMax(0) = Max_X
        dBoxMax(1) = Max_Y
        dBoxMax(2) = Max_Z

        If MoveRequired Then
            ' Translating by the negated minimum corner puts the box minimum at the origin.
            Move.SetToIdentity()
            Move.SetTranslation(oTG.CreateVector(Min_X * -1, Min_Y * -1, Min_Z * -1), False)
        End If

        '##If flat, set origin to 0 - NOT used currently as the FLAT pattern data is calculated from the TransientBode facets alignment,
        '##NOT the calculated UNfolded body - this would introduce errors in flat vs unfolded length due to the rectification of the flat
        '##pattern sketch outline. The unfolded body can give an incorrect length by ~0.2mm

        If ExtentsRequired Then  'TRUE for VBA Extents, since since bodies always has to be re-aligned to determine true out-folded extents
            ' Box sizes are in cm; times 10 gives mm, and the text round trip applies
            ' iPropPrecision. Example with "0.00": 12.3456 cm gives 123.456 mm, stored as 123.46.
            Extents(0) = CDbl(((dBoxMax(0) - dBoxMin(0)) * 10).ToString(iPropPrecision))
            Extents(1) = CDbl(((dBoxMax(1) - dBoxMin(1)) * 10).ToString(iPropPrecision))
            Extents(2) = CDbl(((dBoxMax(2) - dBoxMin(2)) * 10).ToString(iPropPrecision))
            'Reorder the extents array such that the extents values are in descending order, with the largest first
            Array.Sort(Extents)
            Array.Reverse(Extents)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Writes the three extents, largest first, to the user-defined properties named by the three
    ''' length options, adding any that are missing. Nothing is written when the property set cannot
    ''' be read.
    ''' </summary>
    Private Sub WriteExtents(ByRef oPDoc As PartDocument, ByVal Extents() As Double)
        Dim oPropSet As PropertySet = Nothing
        Try
            oPropSet = CType(oPDoc.PropertySets.Item("Inventor User Defined Properties"), PropertySet)
        Catch
            Exit Sub
        End Try
        Try
            oPropSet.Item(length1Name).Value = Extents(0)
        Catch  'If this iProperty does not exist, add it
            oPropSet.Add(Extents(0), length1Name)
        End Try
        Try
            oPropSet.Item(Length2Name).Value = Extents(1)
        Catch  'If this iProperty does not exist, add it
            oPropSet.Add(Extents(1), Length2Name)
        End Try
        Try
            oPropSet.Item(Length3Name).Value = Extents(2)
        Catch  'If this iProperty does not exist, add it
            oPropSet.Add(Extents(2), Length3Name)
        End Try
    End Sub

    ''' <summary>
    ''' Builds orientation matrices for one planar face. The first step turns the face normal onto
    ''' +Z. Then, for each candidate edge direction, the edge is turned onto +Y and its in-face
    ''' perpendicular onto +X. Each entry from GetListLongestEdgeVectors gives one matrix, so every
    ''' longest edge yields two. An empty list means the face has no straight edge.
    ''' </summary>
    Private Function GetRotationMatrices(ByVal oFace As Face, ByVal oDef As PartComponentDefinition, _
                                         ByRef oTB As TransientBRep, ByRef oTO As TransientObjects, _
                                         ByRef oTG As TransientGeometry, ByRef oNonParamFeats As NonParametricBaseFeatures, _
                                         ByRef DictMatricesToAlign As Dictionary(Of PartDocument, Dictionary(Of _
                                                                     String, Object)),  _
                                         ByVal GetFirstOnly As Boolean) As List(Of Matrix)
        '##Create the identity matrix
        Dim oFaceDir As Vector = Nothing
        Dim oCurveDir As Vector = Nothing
        Dim oLongestEdgeVec As Vector = Nothing
        Dim oORG As Vector = oTG.CreateVector(0, 0, 1)
        Dim oFaceDirTarget As Vector = oTG.CreateVector(0, 1, 0)
        Dim oCurveDirTarget As Vector = oTG.CreateVector(1, 0, 0)
        Dim oMatrix1 As Matrix = oTG.CreateMatrix()
        Dim lstMatrix As New List(Of Matrix)

        oMatrix1.SetToIdentity()

        'Perform the rotation of the first matrix to align the face
        oFaceDir = oFace.Geometry.Normal.AsVector()
        oCurveDir = oFaceDir

        oMatrix1.SetToRotateTo(oFaceDir, oORG, Nothing)
        '##Determine which curve segment of the face is longest
        Dim oLongestEdgeVectors As List(Of Vector) = GetListLongestEdgeVectors(oFace, oTG)
        If oLongestEdgeVectors Is Nothing Then
            Return lstMatrix
        End If
        Dim oMatrix2 As Matrix = oTG.CreateMatrix()
        For Each oEdgeVector As Vector In oLongestEdgeVectors
            '##Back-up the current aligned matrix to a 'working' matrix
            oMatrix2 = oMatrix1.Copy()

            '##Make the longest EDGE vector perpendicular to 'global' Y Axis
            oLongestEdgeVec = oEdgeVector
            Dim CrossEdgeByNormal As Vector =  _
                oCurveDir.CrossProduct(oLongestEdgeVec)
            'Use the vector from cross360 to align to the XY plane
            oLongestEdgeVec = CrossEdgeByNormal.CrossProduct(oCurveDir)
            ' Vector is a reference object and TransformBy changes it in place, so this also
            ' transforms oLongestEdgeVec. CrossEdgeByNormal is changed the same way further down.
            oFaceDir = oLongestEdgeVec
            oFaceDir.TransformBy(oMatrix1)

            '##Now align the face direction to UNIT Y DIRECTION
            'Test to check whether RotationMatrix2 is necessary
            If oFaceDir.IsPerpendicularTo(oFaceDirTarget, 0) = False Then
                Dim oMatrix2Temp As Matrix = oTG.CreateMatrix()
                oMatrix2Temp.SetToRotateTo(oFaceDir, oFaceDirTarget, Nothing)
                oMatrix2.TransformBy(oMatrix2Temp)
            End If

            '##Make the longest EDGE vector perpendicular to 'global' X Axis
            'Get the direction of the LONG axis - it if is already aligned with X (within vector class tolerance), set to null/nothing, as no ' rotation required
            oFaceDir = CrossEdgeByNormal
            'The vector dot between x and y should equal zero if both vectors were perpendicular
            oFaceDir.TransformBy(oMatrix2)

            If oFaceDir.IsPerpendicularTo(oCurveDirTarget, 0) = False Then
                Dim oMatrix3Temp As Matrix = oTG.CreateMatrix()
                oMatrix3Temp.SetToRotateTo(oFaceDir, oCurveDirTarget, Nothing)
                oMatrix2.TransformBy(oMatrix3Temp)
            End If
            'Add this matrix to the list, to give additional orientation versions
            lstMatrix.Add(oMatrix2)
        Next

        Return lstMatrix
    End Function

    ''' <summary>
    ''' Returns the directions of the longest straight edges of a face, each paired with its
    ''' reverse. Returns Nothing when the face has no straight edge.
    ''' </summary>
    Private Function GetListLongestEdgeVectors(ByRef oFace As Face, ByRef oTG As TransientGeometry) As List(Of Vector)
        Dim lstLongestEdgeUnitVectors As New List(Of Vector)
        Dim oEdge As Edge = Nothing
        Dim oEdges As Edges = oFace.Edges
        Dim oLoops As EdgeLoops = oFace.EdgeLoops
        Dim oLoop As EdgeLoop = Nothing
        Dim sortedFaceEdges As New SortedDictionary(Of Double, List(Of Edge))
        Dim oEdgeVec As Vector = oTG.CreateVector(0, 0, 0)
        Dim dMaxEdgeLength As Double = 0.0
        Dim dCurrentEdgeLength As Double = 0.0
        Dim dStartParam As Double
        Dim dEndParam As Double

        For Each oLoop In oLoops
            ' Check if the loop is the outer loop
            If oLoop.IsOuterEdgeLoop Then
                Exit For
            End If
        Next

        For Each oEdge In oEdges
            ' Check the type of curve geometry.
            If oEdge.GeometryType = CurveTypeEnum.kLineSegmentCurve Then
                ' Get the start and end parameters.
                oEdge.Evaluator.GetParamExtents(dStartParam, dEndParam)
                ' Get the length.  Because I'm working with a line segment
                ' I'm going to get the length of the segment by using the
                ' parameter extents.
                '
                ' If I were working with another curve type, I don't know how to get the
                ' length at the parameter this easily, so if there is no API, then
                ' I would want to create a curve proxy in order to be able to get the length.
                oEdge.Evaluator.GetLengthAtParam(dStartParam, dEndParam, dCurrentEdgeLength)
                dCurrentEdgeLength = Fenravia.Common.NetUtils.MathUtils.TruncateDoubletoDecimals(dCurrentEdgeLength, 4)
                ' Only edges at least as long as the current maximum are kept. Shorter lists added
                ' earlier stay in the dictionary, but only the entry for the final maximum is
                ' read. Lengths pass through TruncateDoubletoDecimals with 4 first, so edges that
                ' agree after that step share one entry.
                If dCurrentEdgeLength >= dMaxEdgeLength Then
                    'This line is longer than the current maximum so add to the SortedEdges dictionary
                    If sortedFaceEdges.ContainsKey(dCurrentEdgeLength) = False Then
                        Dim oEdges2Add As New List(Of Edge) From {oEdge}
                        sortedFaceEdges.Add(dCurrentEdgeLength, oEdges2Add)
                        dMaxEdgeLength = dCurrentEdgeLength
                    Else
                        sortedFaceEdges.Item(dCurrentEdgeLength).Add(oEdge)
                    End If
                End If
            End If
        Next
        ' A Double compared with Nothing is compared with 0. This is therefore true when no
        ' straight edge with a positive length was seen, and the caller then gets no alignment.
        If dMaxEdgeLength = Nothing Then
            Return Nothing
        Else
            'Collect the unit vectors from the longest edge(s) found above
            Dim lstUnitVectors As New List(Of Vector)
            For Each cEdge As Edge In sortedFaceEdges(dMaxEdgeLength)
                Dim oCurveUnitVec As Vector = CType(cEdge.Geometry.Direction.AsVector(), Vector)
                lstUnitVectors.Add(oCurveUnitVec)
                ' Both the direction and its reverse are added, so every longest edge gives two
                ' candidate orientations that differ by a half turn.
                lstUnitVectors.Add(oTG.CreateVector(oCurveUnitVec.X * -1, oCurveUnitVec.Y * -1, oCurveUnitVec.Z * -1))
            Next
            Return lstUnitVectors
        End If
    End Function

    ''' <summary>
    ''' Returns every planar face sharing the largest area key and sets MaxArea to that key. Returns
    ''' Nothing when no planar face has a positive area key. Non-planar faces are never considered.
    ''' </summary>
    Private Function FindLargestFace(ByVal oFaces As Faces, ByRef MaxArea As Double) As List(Of Face)
        MaxArea = 0.0
        Dim dFaceArea As Double = 0.0
        Dim oFace As Face = Nothing

        Dim dict_ValidFacesSortedByArea As New SortedDictionary(Of Double, List(Of Face))
        For Each oFace In oFaces
            If oFace.SurfaceType = SurfaceTypeEnum.kPlaneSurface Then
                dFaceArea = Fenravia.Common.NetUtils.MathUtils.TruncateDoubletoDecimals(oFace.Evaluator.Area, 4)
                If dFaceArea >= MaxArea Then
                    If dict_ValidFacesSortedByArea.ContainsKey(dFaceArea) = False Then
                        Dim lstFace2Add As New List(Of Face) From {oFace}
                        dict_ValidFacesSortedByArea.Add(dFaceArea, lstFace2Add)
                        MaxArea = dFaceArea
                    Else
                        dict_ValidFacesSortedByArea.Item(dFaceArea).Add(oFace)
                    End If
                End If
            End If
        Next
        ' Nothing as a Double is 0, so this catches a body with no planar face or with only zero
        ' area keys.
        If MaxArea = Nothing Then Return Nothing
        Return dict_ValidFacesSortedByArea(MaxArea)  'Returns all validated faces
    End Function
#End Region

#Region "Option Definitions"
    ''' <summary>
    ''' Each option setter updates the field and writes it straight to the registry, so changes
    ''' persist into later sessions.
    ''' </summary>
    Public Property Length1NameOption() As String
        Get
            Return length1Name
        End Get
        Set(ByVal Value As String)
            length1Name = Value
            Fenravia.Common.NetUtils.RegistryUtils.WriteRegistry(regpath, length1NameRegKey, Value, RegistryHive.CurrentUser)
        End Set
    End Property
    Public Property Length2NameOption() As String
        Get
            Return Length2Name
        End Get
        Set(ByVal Value As String)
            Length2Name = Value
            Fenravia.Common.NetUtils.RegistryUtils.WriteRegistry(regpath, length2NameRegKey, Value, RegistryHive.CurrentUser)
        End Set
    End Property
    Public Property Length3NameOption() As String
        Get
            Return Length3Name
        End Get
        Set(ByVal Value As String)
            Length3Name = Value
            Fenravia.Common.NetUtils.RegistryUtils.WriteRegistry(regpath, length3NameRegKey, Value, RegistryHive.CurrentUser)
        End Set
    End Property
    Public Property SheetMetalLengthNameOption() As String
        Get
            Return SheetMetalLengthName
        End Get
        Set(ByVal Value As String)
            SheetMetalLengthName = Value
            Fenravia.Common.NetUtils.RegistryUtils.WriteRegistry(regpath, SheetMetalLengthNameRegKey, Value, RegistryHive.CurrentUser)
        End Set
    End Property
    Public Property SheetMetalWidthNameOption() As String
        Get
            Return SheetMetalWidthName
        End Get
        Set(ByVal Value As String)
            SheetMetalWidthName = Value
            Fenravia.Common.NetUtils.RegistryUtils.WriteRegistry(regpath, SheetMetalWidthNameRegKey, Value, RegistryHive.CurrentUser)
        End Set
    End Property
    Public Property SheetMetalThicknessNameOption() As String
        Get
            Return SheetMetalThicknessName
        End Get
        Set(ByVal Value As String)
            SheetMetalThicknessName = Value
            Fenravia.Common.NetUtils.RegistryUtils.WriteRegistry(regpath, SheetMetalThicknessNameRegKey, Value, RegistryHive.CurrentUser)
        End Set
    End Property
    Public Property RunOnSaveOption() As Boolean
        Get
            Return RunOnSave
        End Get
        Set(ByVal Value As Boolean)
            RunOnSave = Value
            Fenravia.Common.NetUtils.RegistryUtils.WriteRegistry(regpath, RunOnSaveRegKey, Value, RegistryHive.CurrentUser)
        End Set
    End Property
    Public Property WriteNormalOption() As Boolean
        Get
            Return WriteNormal
        End Get
        Set(ByVal Value As Boolean)
            WriteNormal = Value
            Fenravia.Common.NetUtils.RegistryUtils.WriteRegistry(regpath, WriteNormalRegKey, Value, RegistryHive.CurrentUser)
        End Set
    End Property
    Public Property WriteSheetMetalFoldedOption() As Boolean
        Get
            Return WriteSheetMetalFolded
        End Get
        Set(ByVal Value As Boolean)
            WriteSheetMetalFolded = Value
            Fenravia.Common.NetUtils.RegistryUtils.WriteRegistry(regpath, WriteSheetMetalFoldedRegKey, Value, RegistryHive.CurrentUser)
        End Set
    End Property
    Public Property WriteSheetMetalFlatOption() As Boolean
        Get
            Return WriteSheetMetalFlat
        End Get
        Set(ByVal Value As Boolean)
            WriteSheetMetalFlat = Value
            Fenravia.Common.NetUtils.RegistryUtils.WriteRegistry(regpath, WriteSheetMetalFlatRegKey, Value, RegistryHive.CurrentUser)
        End Set
    End Property
    Public Property ExtentsDecimalPlacesOption() As Integer
        Get
            Return ExtentsDecimalPlaces
        End Get
        Set(ByVal Value As Integer)
            ' GeneralPrecision is 10 to the power of minus (places + 3), and iPropPrecision is a
            ' format string with that many decimals. Example: 1 gives 0.0001 and "0.0".
            Select Case Value
                Case 0
                    ExtentsDecimalPlaces = 0
                    GeneralPrecision = 0.001
                    iPropPrecision = "0"
                Case 1
                    ExtentsDecimalPlaces = 1
                    GeneralPrecision = 0.0001
                    iPropPrecision = "0.0"
                Case 2
                    ExtentsDecimalPlaces = 2
                    GeneralPrecision = 0.00001
                    iPropPrecision = "0.00"
                ' For an unsupported value the in-memory settings stay as they were, but Value
                ' itself is still written to the decimal places key below.
                Case Else
                    MsgBox("You have selected a decimal precision of " & Value & " which is not currently supported by the tool.")
                    Exit Select
            End Select
            Fenravia.Common.NetUtils.RegistryUtils.WriteRegistry(regpath, ExtentsDecimalPlacesRegKey, Value, RegistryHive.CurrentUser)
            Fenravia.Common.NetUtils.RegistryUtils.WriteRegistry(regpath, GeneralPrecisionRegKey, GeneralPrecision, RegistryHive.CurrentUser)
            Fenravia.Common.NetUtils.RegistryUtils.WriteRegistry(regpath, iPropPrecisionRegKey, iPropPrecision, RegistryHive.CurrentUser)
        End Set
    End Property
#End Region


End Class
