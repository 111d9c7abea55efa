' Writes computed values from an Inventor document into that document's own parameters and custom
' properties, under the control of nine on/off settings kept in the current user's registry. A
' button click or a pre-save event puts the target document into currentSaveDoc and calls
' ExecuteCommand, which runs TransfertoCustom and then Transferfilepath on it. TransfertoCustom
' writes the length unit as a property for any document type. For parts and assemblies it writes
' mass, volume, area and sheet-metal flat pattern size as exposed user parameters through
' Setparameter, and for drawings it writes the first view's scale and the first sheet's size as
' properties. Transferfilepath stores the folder relative to the workspace and the bare file name.
Imports Inventor
Imports Fenravia.Common.NetUtils
Imports Fenravia.InventorToolkit.Base
Imports Fenravia.Common.InventorUtils
Imports Microsoft.Win32
Imports System.IO

Public Class AutoPropertiesCommand
    Inherits CustomCommand

    ''' <summary>
    ''' Each of these nine flags turns one transfer on or off. The constructor loads them, the
    ''' matching B-prefixed property setter changes and persists them, and the transfer methods read
    ''' only these cached fields.
    ''' </summary>
    Private fileName As Boolean
    Private folderName As Boolean
    Private mass As Boolean
    Private volume As Boolean
    Private area As Boolean
    Private flatPatternExtents As Boolean
    Private firstViewScale As Boolean
    Private firstSheetSize As Boolean
    Private units As Boolean
    ''' <summary>
    ''' Registry path built as registryPath followed by regSection. Every read and write of the
    ''' flags uses this path under HKEY_CURRENT_USER.
    ''' </summary>
    Private regpath As String

    ''' <summary>
    ''' Document the next ExecuteCommand works on. It is set from the active document on a click or
    ''' from the saved document in the save handler, so it must be assigned before ExecuteCommand
    ''' runs.
    ''' </summary>
    Private currentSaveDoc As Document

    Public Sub New(ByVal cmdClientID As String, ByVal appLevel As Integer,
                       ByVal inventorApp As Inventor.Application, ByVal registryPath As String)

        'custom initialization here
        cmdStdIcon = My.Resources.Properties16x16
        cmdLargeIcon = My.Resources.Properties32x32
        ' Registers the button as a file-property edit command that always shows its text.
        MyBase.CreateButton(1, appLevel, inventorApp,
                            cmdDisplayName, cmdInternalName, CommandTypesEnum.kFilePropertyEditCmdType,
                            cmdClientID, cmdDescription, cmdTooltip, cmdStdIcon, cmdLargeIcon,
                            ButtonDisplayEnum.kAlwaysDisplayText,
                            False)
        regpath = registryPath & regSection
        ' False is passed as the default for every flag read, and CBool turns the stored value
        ' into the Boolean field.
        fileName = CBool(RegistryUtils.ReadRegistry(regpath, fileNameRegKey, False, RegistryHive.CurrentUser))
        folderName = CBool(RegistryUtils.ReadRegistry(regpath, folderNameRegKey, False, RegistryHive.CurrentUser))
        mass = CBool(RegistryUtils.ReadRegistry(regpath, massRegKey, False, RegistryHive.CurrentUser))
        volume = CBool(RegistryUtils.ReadRegistry(regpath, volumeRegKey, False, RegistryHive.CurrentUser))
        area = CBool(RegistryUtils.ReadRegistry(regpath, areaRegKey, False, RegistryHive.CurrentUser))
        flatPatternExtents = CBool(RegistryUtils.ReadRegistry(regpath, flatPatternExtentsRegKey, False, RegistryHive.CurrentUser))
        firstViewScale = CBool(RegistryUtils.ReadRegistry(regpath, firstViewScaleRegKey, False, RegistryHive.CurrentUser))
        firstSheetSize = CBool(RegistryUtils.ReadRegistry(regpath, firstSheetSizeRegKey, False, RegistryHive.CurrentUser))
        units = CBool(RegistryUtils.ReadRegistry(regpath, unitsRegKey, False, RegistryHive.CurrentUser))
    End Sub

    ' This method is called when ever your add-in button is clicked.
    Protected Overrides Sub ButtonDefinition_OnExecute(ByVal context As Inventor.NameValueMap)

        ' Acts only when the base Level check passes, and any command still marked running is
        ' stopped before the transfer.
        If MyBase.Level() Then
            If m_commandIsRunning Then
                StopCommand()
            End If

            ' The document to act on is resolved from the active document through
            ' CommonInventor.GetRealActiveDoc.
            currentSaveDoc = CommonInventor.GetRealActiveDoc(m_application, m_application.ActiveDocument)
            ExecuteCommand()
        End If
    End Sub

    Public Overrides Sub ExecuteCommand()
        ' Both steps work on the same document. When called from the save handler this happens
        ' before the file is written, so the new values are saved with it.
        TransfertoCustom(currentSaveDoc)
        Transferfilepath(currentSaveDoc)
    End Sub

    Public Overrides Sub AppEvent_OnSaveDocument_Handler(ByVal DocumentObject As _Document, ByVal BeforeOrAfter As Inventor.EventTimingEnum, ByVal Context As Inventor.NameValueMap, ByRef HandlingCode As Inventor.HandlingCodeEnum)
        Try
            Select Case True
                ' Acts only before the save and only when the first context value is named
                ' "SaveFileName". Exceptions are swallowed so nothing reaches the save event.
                Case (Context.Name(1) = "SaveFileName") AndAlso (BeforeOrAfter = EventTimingEnum.kBefore)
                    ' Using the event's document rather than the active one means a saved document
                    ' that is not active still gets its values.
                    currentSaveDoc = DocumentObject
                    ExecuteCommand()
            End Select
        Catch
        End Try
    End Sub


    ''' <summary>
    ''' Each B-prefixed property works the same way: the getter returns the cached field, and the
    ''' setter updates the field and writes the value to the registry at once. The change therefore
    ''' applies to the next transfer and is reloaded by the constructor later.
    ''' </summary>
    Public Property BFileName As Boolean
        Get
            Return fileName
        End Get
        Set(ByVal value As Boolean)
            fileName = value
            RegistryUtils.WriteRegistry(regpath, fileNameRegKey, value, RegistryHive.CurrentUser)
        End Set
    End Property

    Public Property BFolderName As Boolean
        Get
            Return folderName
        End Get
        Set(ByVal value As Boolean)
            folderName = value
            RegistryUtils.WriteRegistry(regpath, folderNameRegKey,
                                        value, RegistryHive.CurrentUser)
        End Set
    End Property

    Public Property BMass As Boolean
        Get
            Return mass
        End Get
        Set(ByVal value As Boolean)
            mass = value
            RegistryUtils.WriteRegistry(regpath, massRegKey, value, RegistryHive.CurrentUser)
        End Set
    End Property

    Public Property BVolume As Boolean
        Get
            Return volume
        End Get
        Set(ByVal value As Boolean)
            volume = value
            RegistryUtils.WriteRegistry(regpath, volumeRegKey, value, RegistryHive.CurrentUser)
        End Set
    End Property

    Public Property BArea As Boolean
        Get
            Return area
        End Get
        Set(ByVal value As Boolean)
            area = value
            RegistryUtils.WriteRegistry(regpath, areaRegKey, value, RegistryHive.CurrentUser)
        End Set
    End Property

    Public Property BFlatpatternextents As Boolean
        Get
            Return flatPatternExtents
        End Get
        Set(ByVal value As Boolean)
            flatPatternExtents = value
            RegistryUtils.WriteRegistry(regpath, flatPatternExtentsRegKey, value, RegistryHive.CurrentUser)
        End Set
    End Property

    Public Property BFirstViewScale As Boolean
        Get
            Return firstViewScale
        End Get
        Set(ByVal value As Boolean)
            firstViewScale = value
            RegistryUtils.WriteRegistry(regpath, firstViewScaleRegKey, value, RegistryHive.CurrentUser)
        End Set
    End Property

    Public Property BFirstSheetSize As Boolean
        Get
            Return firstSheetSize
        End Get
        Set(ByVal value As Boolean)
            firstSheetSize = value
            RegistryUtils.WriteRegistry(regpath, firstSheetSizeRegKey,
                                        value, RegistryHive.CurrentUser)
        End Set
    End Property

    Public Property BUnits As Boolean
        Get
            Return units
        End Get
        Set(ByVal value As Boolean)
            units = value
            RegistryUtils.WriteRegistry(regpath, unitsRegKey, value, RegistryHive.CurrentUser)
        End Set
    End Property

    Public Sub Transferfilepath(oDoc As Document)
        Try
            ' Nothing is computed unless at least one of the two path flags is set. Any exception
            ' below ends the method silently.
            If fileName Or folderName Then
                ' Workspace is read from the file locations of the application that owns the
                ' document.
                Dim WorkSpace As String = oDoc.Parent.FileLocations.Workspace
                Dim FilePath As String = System.IO.Path.GetDirectoryName(oDoc.FullFileName)
                Dim InventorPath As String = ""
                ' When the path lies in the workspace folder, the +2 also skips the separator after
                ' it: "C:\Work\Parts\Bolts" with workspace "C:\Work" gives "Parts\Bolts".
                ' Otherwise the first 3 characters, the drive such as "D:\", are dropped.
                If InStr(FilePath & System.IO.Path.DirectorySeparatorChar, WorkSpace & System.IO.Path.DirectorySeparatorChar) = 1 Then
                    ' A file lying directly in the workspace folder gives an empty string here,
                    ' because the start position is past the end, and it becomes "\" below.
                    InventorPath = InventorPath & Mid(FilePath, Len(WorkSpace) + 2)
                Else
                    InventorPath = InventorPath & Mid(FilePath, 4)
                End If
                ' A trailing backslash is added when missing, so "Parts\Bolts" is stored as
                ' "Parts\Bolts\".
                If Right(InventorPath, 1) <> "\" Then
                    InventorPath = InventorPath & "\"
                End If
                If folderName Then
                    InventorProperty.GetOrSetProp(oDoc, InventorProperty.Propsetenum.User_Defined_Properties,
                                                  "FilePath", InventorPath,
                                                  True)
                End If
                If fileName Then
                    Dim docFileName As String = System.IO.Path.GetFileNameWithoutExtension(oDoc.FullFileName)
                    ' The file name without extension goes into a user-defined property named by
                    ' fileNameRegKey, the same name used for its registry value.
                    InventorProperty.GetOrSetProp(oDoc,
                                                  InventorProperty.Propsetenum.User_Defined_Properties,
                                                  fileNameRegKey, docFileName, True)
                End If
            End If
        Catch
        End Try
    End Sub


    ''' <summary>
    ''' Each block of steps sits in its own Try, so an error skips only the rest of that block. The
    ''' Select on DocumentType itself is not guarded.
    ''' </summary>
    Public Sub TransfertoCustom(ByRef odoc As Document)
        Dim DocUnits As UnitsOfMeasure = Nothing
        Dim massprop As MassProperties = Nothing
        Dim VolumeUnits As String = ""
        Dim AreaUnits As String = ""
        Dim LenghtUnits As String = ""
        Try
            ' Only the length unit is stored, shortened by ShortUnits, so "millimeter" becomes
            ' "mm".
            If units Then
                DocUnits = odoc.UnitsOfMeasure
                LenghtUnits = DocUnits.GetStringFromType(DocUnits.LengthUnits)
                InventorProperty.GetOrSetProp(odoc, InventorProperty.Propsetenum.User_Defined_Properties,
                                              unitsRegKey, ShortUnits(LenghtUnits),
                                              True)
            End If
        Catch
        End Try

        Select Case odoc.DocumentType
            Case DocumentTypeEnum.kAssemblyDocumentObject
                Try
                    ' Units and mass properties are fetched only if some value needs them.
                    ' Otherwise DocUnits and massprop stay Nothing and are never read.
                    If mass Or volume Or area Then
                        DocUnits = odoc.UnitsOfMeasure
                        LenghtUnits = DocUnits.GetStringFromType(DocUnits.LengthUnits)
                        ' Area and volume units are built from the length unit, so "millimeter"
                        ' gives "millimeter^2" and "millimeter^3", which ShortUnits shortens for
                        ' the unit comparison in Setparameter.
                        AreaUnits = LenghtUnits & "^2"
                        VolumeUnits = LenghtUnits & "^3"
                        massprop = odoc.ComponentDefinition.MassProperties
                    End If
                    ' An exception while reading massprop stops the remaining values of this case.
                    ' A failure inside Setparameter is caught there and does not stop them.
                    If mass Then
                        ' Mass uses the document's own mass unit string rather than one built from
                        ' the length unit.
                        Setparameter(odoc, massRegKey, massprop.Mass, DocUnits.GetStringFromType(DocUnits.MassUnits))
                    End If
                    If volume Then
                        Setparameter(odoc, volumeRegKey, massprop.Volume, VolumeUnits)
                    End If
                    If area Then
                        Setparameter(odoc, areaRegKey, massprop.Area, AreaUnits)
                    End If
                Catch
                End Try

            Case DocumentTypeEnum.kPartDocumentObject
                Try
                    ' flatPatternExtents also triggers this fetch because the flat pattern step
                    ' needs LenghtUnits.
                    If mass Or volume Or area Or flatPatternExtents Then
                        DocUnits = odoc.UnitsOfMeasure
                        LenghtUnits = DocUnits.GetStringFromType(DocUnits.LengthUnits)
                        AreaUnits = LenghtUnits & "^2"
                        VolumeUnits = LenghtUnits & "^3"
                        massprop = odoc.ComponentDefinition.MassProperties
                    End If

                    If mass Then
                        Setparameter(odoc, massRegKey, massprop.Mass, DocUnits.GetStringFromType(DocUnits.MassUnits))
                    End If
                    If volume Then
                        Setparameter(odoc, volumeRegKey, massprop.Volume, VolumeUnits)
                    End If
                    If area Then
                        Setparameter(odoc, areaRegKey, massprop.Area, AreaUnits)
                    End If
                    ' Only parts whose SubType equals this identifier get flat pattern extents,
                    ' written as two parameters in the length unit. The inner Try confines a
                    ' failed cast or flat pattern read to this step, after mass, volume and area
                    ' are already written.
                    If odoc.SubType = "{9C464203-9BAE-11D3-8BAD-0060B0CE6BB4}" Then
                        If flatPatternExtents Then
                            Try
                                Dim sheetMetalDef As SheetMetalComponentDefinition = odoc.ComponentDefinition
                                Setparameter(odoc, "FLAT_PATTERN_EXTENTS_LENGTH", sheetMetalDef.FlatPattern.Length, LenghtUnits)
                                Setparameter(odoc, "FLAT_PATTERN_EXTENTS_WIDTH", sheetMetalDef.FlatPattern.Width, LenghtUnits)
                            Catch e As Exception

                            End Try
                        End If
                    End If
                Catch
                End Try

            Case DocumentTypeEnum.kDrawingDocumentObject
                Try
                    Dim Drawingdoc As DrawingDocument
                    ' Scale is written before "Sht Size", so an error from Get1stShtSize, which
                    ' has no Try of its own, leaves an already written scale in place.
                    Drawingdoc = CType(odoc, DrawingDocument)
                    If firstViewScale Then
                        InventorProperty.GetOrSetProp(odoc,
                                                      InventorProperty.Propsetenum.User_Defined_Properties,
                                                      "Scale",
                                                      GetFirstScale(Drawingdoc),
                                                      True)
                    End If
                    If firstSheetSize Then
                        InventorProperty.GetOrSetProp(odoc,
                                                      InventorProperty.Propsetenum.User_Defined_Properties,
                                                      "Sht Size",
                                                      Get1stShtSize(Drawingdoc),
                                                      True)
                    End If
                Catch
                End Try

        End Select
    End Sub

    ''' <summary>
    ''' Maps the unit names listed here to abbreviations. Any other string, including one already
    ''' abbreviated, is returned unchanged, so "foot" stays "foot".
    ''' </summary>
    Private Function ShortUnits(ByVal InvUnit As String) As String
        Select Case InvUnit
            Case "millimeter"
                Return "mm"
            Case "millimeter^2"
                Return "mm^2"
            Case "millimeter^3"
                Return "mm^3"
            Case "centimeter"
                Return "cm"
            Case "meter"
                Return "m"
            Case "inch"
                Return "in"
            Case "kilogram"
                Return "kg"
            Case Else
                Return InvUnit
        End Select
    End Function

    ''' <summary>
    ''' Returns the first drawing view's scale as "n:d", or "" when the chosen sheet has no views or
    ''' any step throws.
    ''' </summary>
    Public Function GetFirstScale(ByRef oDwf As DrawingDocument) As String
        GetFirstScale = ""
        Try
            Dim oSheet As Sheet = Nothing
            ' The loop stops at the first sheet whose name does not end in "(AutoCAD)".
            For Each oSheet In oDwf.Sheets
                If Not Microsoft.VisualBasic.Right(oSheet.Name, 9) = "(AutoCAD)" Then
                    Exit For
                End If
            Next

            If oSheet.DrawingViews.Count > 0 Then
                ' DrawingViews is indexed from 1, so Item(1) is the sheet's first view.
                GetFirstScale = ConvScale2Fraction(oSheet.DrawingViews.Item(1).Scale)
            End If

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' For example, 0.5 gives "1:2", 2 gives "2:1" and 0.4 gives "2:5".
    ''' </summary>
    Public Function ConvScale2Fraction(ScaleVal As Double) As String
        ' returns 1:2 format
        Dim numr As Integer
        Dim denm As Integer
        Dectofrac(ScaleVal, numr, denm)
        Return CStr(numr) & ":" & CStr(denm)
    End Function

    ''' <summary>
    ''' Works on the reciprocal: its integer part is one continued-fraction term, the remainder is
    ''' converted recursively, and numerator and denominator are swapped on the way back. For 0.4,
    ''' the reciprocal 2.5 gives term 2 and remainder 0.5; the call on 0.5 returns 1 and 2;
    ''' Numerator becomes 2*2+1=5, and the swap yields 2 over 5.
    ''' </summary>
    Private Sub Dectofrac(DecimalNum As Double, ByRef Numerator As Integer, ByRef Denom As Integer)
        'Uses Euclid's algorithm
        Dim Rnum As Integer
        Dim Itempnum As Integer
        Dim Myinvert As Double = 1 / DecimalNum
        Rnum = CInt(Int(Myinvert))
        Dim Frac As Double = Math.Abs(Math.Abs(Myinvert) - Int(Math.Abs(Myinvert)))
        ' Recursion stops once the remainder is at most about 0.0009, since 1/(0.0009+0.0001) =
        ' 1000. The reciprocal's integer part then becomes the denominator over 1: 0.5 gives
        ' reciprocal 2 and remainder 0, hence 1 and 2. A value of 0 makes the reciprocal infinite,
        ' and CInt throws OverflowException.
        If ((1 / (Frac + 0.0001)) < 1000) Then
            Dectofrac(Frac, Numerator, Denom)
            Numerator = Denom * Rnum + Numerator
            Itempnum = Numerator
            Numerator = Denom
            Denom = Itempnum
        Else
            Numerator = 1
            Denom = CInt(Int(Myinvert))
        End If
    End Sub


    ''' <summary>
    ''' Chooses the sheet the same way GetFirstScale does. Standard sizes become their letter or
    ''' A-series name, and any other size becomes width and height in the document's length unit
    ''' joined by " x ". There is no Try here, so errors reach the caller.
    ''' </summary>
    Public Function Get1stShtSize(ByRef oDwf As DrawingDocument) As String
        Dim oUOM As UnitsOfMeasure = oDwf.UnitsOfMeasure
        Dim oSheet As Sheet = Nothing
        For Each oSheet In oDwf.Sheets
            If Not Microsoft.VisualBasic.Right(oSheet.Name, 9) = "(AutoCAD)" Then
                Exit For
            End If
        Next

        Select Case oSheet.Size
            Case DrawingSheetSizeEnum.kA0DrawingSheetSize
                Get1stShtSize = "A0"
            Case DrawingSheetSizeEnum.kA1DrawingSheetSize
                Get1stShtSize = "A1"
            Case DrawingSheetSizeEnum.kA2DrawingSheetSize
                Get1stShtSize = "A2"
            Case DrawingSheetSizeEnum.kA3DrawingSheetSize
                Get1stShtSize = "A3"
            Case DrawingSheetSizeEnum.kA4DrawingSheetSize
                Get1stShtSize = "A4"
            Case DrawingSheetSizeEnum.kADrawingSheetSize
                Get1stShtSize = "A"
            Case DrawingSheetSizeEnum.kBDrawingSheetSize
                Get1stShtSize = "B"
            Case DrawingSheetSizeEnum.kCDrawingSheetSize
                Get1stShtSize = "C"
            Case DrawingSheetSizeEnum.kDDrawingSheetSize
                Get1stShtSize = "D"
            Case DrawingSheetSizeEnum.kEDrawingSheetSize
                Get1stShtSize = "E"
            Case DrawingSheetSizeEnum.kFDrawingSheetSize
                Get1stShtSize = "F"
            Case Else
                Get1stShtSize = oUOM.GetStringFromValue(oSheet.Width,
                                                        oUOM.LengthUnits) & " x " &
                                       oUOM.GetStringFromValue(oSheet.Height, oUOM.LengthUnits)
        End Select

    End Function

    ''' <summary>
    ''' Writes one value as a parameter of the document's component definition and returns True, or
    ''' False when anything throws. The name is searched among all its parameters, and a user
    ''' parameter with the value and unit string is added only when no parameter of any kind has
    ''' that name.
    ''' </summary>
    Public Function Setparameter(odoc As Document, ByVal parametername As String,
                           ByVal paramvalue As Double, ByVal paramunits As String) As Boolean
        Setparameter = False
        Try
            Dim oParameter As Inventor.Parameter = Nothing
            Dim Exists As Boolean = False
            For Each oParameter In odoc.ComponentDefinition.Parameters
                If oParameter.Name = parametername Then
                    Exists = True
                    Exit For
                End If
            Next
            If Not Exists Then
                ' Add new User parameter.
                oParameter = _
                    odoc.ComponentDefinition.Parameters.UserParameters.AddByValue _
                        (parametername, paramvalue, paramunits)
            End If

            With oParameter
                ' The comment and ExposedAsProperty are set only when different. Exposing the
                ' parameter is what lets Inventor show it as a custom property of the document.
                If .Comment <> "Do not use in Model" Then
                    .Comment = "Do not use in Model"
                End If
                If Not .ExposedAsProperty Then
                    .ExposedAsProperty = True
                End If
                ' Change the Value if different.
                If Math.Abs(.Value - paramvalue) > 0.0000001 Then
                    .Value = paramvalue
                End If
                ' Change the Units if different.
                If .Units <> ShortUnits(paramunits) Then
                    .Units = paramunits
                End If
            End With

            Setparameter = True
        Catch ex As Exception

        End Try

    End Function

End Class
