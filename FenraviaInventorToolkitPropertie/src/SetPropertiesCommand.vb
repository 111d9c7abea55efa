Imports Inventor
Imports Fenravia.InventorToolkit.Base
Imports Fenravia.Common.InventorUtils
Imports System.IO
Imports Fenravia.Common.NetUtils

Public Class SetPropertiesCommand
    Inherits CustomCommand

    Private bSetonSave As Boolean
    Private bSetonSaveipt As Boolean
    Private bSetonSaveiam As Boolean
    Private bSetonSaveidwdwg As Boolean
    Private bSetonSaveipn As Boolean
    Private bDefaultXML As Boolean
    Private autofilename As Boolean
    Private autofilenameproperty As String
    Private autofoldername As Boolean
    Private autofoldernameproperty As String
    Friend formdata As PropertyDef
    Private appdir As String
    Private updateinternalsetpropertiesattribute As Boolean = False
    Private sxmlFilePath As String
    Private drawingtomodel As Boolean
    Private modeltodrawing As Boolean
    Private drawingtomodellist As PropertyDef.PropertyDataTable
    Private modeltodrawinglist As PropertyDef.PropertyDataTable

    ''' <summary>
    ''' The icons must be assigned before CreateButton, because the button is created with them.
    ''' </summary>
    Public Sub New(cmdClientID As String, appLevel As Integer, inventorApp As Inventor.Application, registryPath As String)
        'Setup Icon details - Do this before button creation
        cmdStdIcon = My.Resources.Properties16x16
        cmdLargeIcon = My.Resources.Properties32x32

        'Init base class
        Me.CreateButton(2, appLevel, inventorApp, cmdDisplayName,
                     cmdInternalName, CommandTypesEnum.kFilePropertyEditCmdType,
                     cmdClientID, cmdDescription, cmdTooltip,
                     cmdStdIcon, cmdLargeIcon,
                     ButtonDisplayEnum.kAlwaysDisplayText)

        'Setup local variables
        regpath = registryPath & regSection

        appdir = IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        ' With a Nothing default, a missing key reads as False, so every on-save option is off
        ' until it is set.
        bSetonSave = CBool(RegistryUtils.ReadRegistry(regpath, UpdatePropertiesOnSaveRegKey, Nothing))
        bSetonSaveipt = CBool(RegistryUtils.ReadRegistry(regpath, UpdatePropertiesOnSaveiptRegKey, Nothing))
        bSetonSaveiam = CBool(RegistryUtils.ReadRegistry(regpath, UpdatePropertiesOnSaveiamRegKey, Nothing))
        bSetonSaveidwdwg = CBool(RegistryUtils.ReadRegistry(regpath, UpdatePropertiesOnSaveidwdwgRegKey, Nothing))
        bSetonSaveipn = CBool(RegistryUtils.ReadRegistry(regpath, UpdatePropertiesOnSaveipnRegKey, Nothing))
        bDefaultXML = CBool(RegistryUtils.ReadRegistry(regpath, DefaultXMLRegKey, True))
        autofilename = CBool(RegistryUtils.ReadRegistry(regpath, autofilenameRegKey, "False"))
        autofilenameproperty = CStr(RegistryUtils.ReadRegistry(regpath, autofilenamepropertyRegKey, "Part Number"))
        autofoldername = CBool(RegistryUtils.ReadRegistry(regpath, autofoldernameRegKey, "False"))
        autofoldernameproperty = CStr(RegistryUtils.ReadRegistry(regpath, autofoldernamepropertyRegKey, ""))
        ' The default XML path is built from the active project's design data path when no path is
        ' stored.
        sxmlFilePath = CStr(RegistryUtils.ReadRegistry(regpath, xmlFilePathRegKey, m_application.DesignProjectManager.ActiveDesignProject.DesignDataPath & defaultxmlname))
        'set helpbookmark when button is created
        helpbookmark = "Set File Properties Help"
        'read dataset from xml file

        Initialise()
    End Sub

    ''' <summary>
    ''' The two copy lists are built only here. Later calls to GetDataset reload formdata but do not
    ''' rebuild them, so changes to the copy columns take effect after this runs again.
    ''' </summary>
    Friend Sub Initialise()
        If formdata Is Nothing Then
            formdata = New PropertyDef
        Else
            formdata.Clear()
        End If
        GetDataset(Propdefxml)
        ' changed so it combines the list rather than reading from the xml file multiple times
        Try

            Dim filterview As New DataView(formdata._Property)
            ' Rows are selected by comparing the column to the text 'TRUE'. Rows holding any other
            ' value are not copied.
            filterview.RowFilter = "idwtomodel='TRUE'"

            drawingtomodellist = New PropertyDef.PropertyDataTable
            Dim nRow As DataRow

            For Each nRow In filterview.ToTable().Select
                drawingtomodellist.ImportRow(nRow)
            Next

            If filterview.Count > 0 Then
                drawingtomodel = True
            Else
                drawingtomodel = False
            End If
        Catch ex As Exception

        End Try

        Try

            Dim filterview2 As New DataView(formdata._Property)
            filterview2.RowFilter = "modeltoidw='TRUE'"

            modeltodrawinglist = New PropertyDef.PropertyDataTable
            Dim nRow As DataRow

            For Each nRow In filterview2.ToTable().Select
                modeltodrawinglist.ImportRow(nRow)
            Next

            If filterview2.Count > 0 Then
                modeltodrawing = True

            Else
                modeltodrawing = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    Protected Overrides Sub ButtonDefinition_OnExecute(Context As NameValueMap)
        ' The command runs only when the base Level check passes. A running instance is stopped
        ' first.
        If MyBase.Level Then
            If m_commandIsRunning Then StopCommand()

            ExecuteCommand()

        End If
    End Sub

    Public Overrides Sub ExecuteCommand()
        Try
            Dim bDebug As Boolean = CBool(RegistryUtils.ReadRegistry(regpath, "Debug", False))

            If m_application.Documents.Count > 0 Then
                'update to handle drawings that are not open
                If m_application.ActiveDocument.DocumentType = DocumentTypeEnum.kDrawingDocumentObject Then
                    Try
                        ' Failures in the copy are ignored so that the form still opens.
                        Modeltodrawingproperties(m_application.ActiveDocument.ReferencedDocuments.Item(1), m_application.ActiveDocument)
                    Catch ex As Exception
                    End Try
                End If


                GetDataset(Propdefxml)
                SetProperties(CommonInventor.GetRealActiveDoc(m_application, m_application.ActiveDocument))
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub


    Public Overrides Sub AppEvent_OnOpenDocument_Handler(DocumentObject As _Document, FullDocumentName As String, BeforeOrAfter As EventTimingEnum, Context As NameValueMap, ByRef HandlingCode As HandlingCodeEnum)
        If BeforeOrAfter = EventTimingEnum.kAfter Then

            Try
                If DocumentObject.DocumentType = DocumentTypeEnum.kDrawingDocumentObject Then

                    ' The last referenced document is taken as the model. ExecuteCommand uses the
                    ' first one instead, and the two are the same when the drawing references a
                    ' single model.
                    Modeltodrawingproperties(DocumentObject.ReferencedDocuments.Item(DocumentObject.ReferencedDocuments.Count), DocumentObject)
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Before the save, drawing properties are first pushed to the model, then the form may run,
    ''' then model properties are pulled back into the drawing. This order lets edits made in the
    ''' form reach the drawing in the same save. After the save, the LastFilename write that was
    ''' deferred is done, and the Justset flag is cleared.
    ''' </summary>
    Public Overrides Sub AppEvent_OnSaveDocument_Handler(DocumentObject As _Document, BeforeOrAfter As EventTimingEnum, Context As NameValueMap, ByRef HandlingCode As HandlingCodeEnum)
        'this one happens both before and after, with the newly determined properties getting saved
        'obviously no need to apply them if this is the after event
        Try
            ' Nothing is done unless the first context entry is named "SaveFileName".
            If Context.Name(1) = "SaveFileName" Then

                If BeforeOrAfter = EventTimingEnum.kBefore Then
                    Try
                        If DocumentObject.DocumentType = DocumentTypeEnum.kDrawingDocumentObject Then
                            Drawingtomodelproperties(DocumentObject.ReferencedDocuments.Item(DocumentObject.ReferencedDocuments.Count), DocumentObject)
                        End If
                    Catch ex As Exception

                    End Try
                    ' A True Justset flag means the vault metadata handler has already shown the
                    ' form for this document, so the form is not shown again here. Automaticcheck
                    ' with UpdateToCurrent returns False only when the document has no file name
                    ' yet or the check fails. In that case the flag asks the After event to record
                    ' the name once the file has one.
                    If Justsetprop(DocumentObject, False) Then
                        'this isnt running for the APP but is running for vault open/save for file metadata
                        'need a hidden property to track when executed - if last executed filename is the same as the current filename
                        ' then don't run, if it is different (or not there) then run and store the curent filename (or delete this line after running so it runs every time)

                        'set this up so that this forces an automatic set properties
                        'update to last filename so that it should just set with later saves

                        'it is also not checking the assembly properties when a save is coming up for the firs assembly in a session has a property change afterwards it will not check the properties

                        updateinternalsetpropertiesattribute = Not Automaticcheck(DocumentObject, True)
                        Justsetprop(DocumentObject, False)
                    Else

                        Try
                            Dim onsave As Boolean
                            If SetonSave Then
                                onsave = True
                            ElseIf DocumentObject.DocumentType = DocumentTypeEnum.kPartDocumentObject And SetonSaveipt Then
                                onsave = True
                            ElseIf DocumentObject.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject And SetonSaveiam Then
                                onsave = True
                            ElseIf DocumentObject.DocumentType = DocumentTypeEnum.kDrawingDocumentObject And SetonSaveidwdwg Then
                                onsave = True
                            ElseIf DocumentObject.DocumentType = DocumentTypeEnum.kPresentationDocumentObject And SetonSaveipn Then
                                onsave = True
                            Else
                                onsave = False
                            End If
                            If onsave = True Then
                                ' Content Center, reference and Design Accelerator components are
                                ' never given the form on save. Read-only documents are also
                                ' skipped.
                                If CommonInventor.IsContentCenterComponent(DocumentObject) = False Then
                                    If CommonInventor.IsReferenceComponent(DocumentObject) = False Then
                                        If CommonInventor.IsDesignAcceleratorComponent(DocumentObject) = False Then
                                            ' If the user cancels the form, or no property
                                            ' definitions are loaded, the save itself is cancelled
                                            ' through HandlingCode. On OK, the current file name
                                            ' is stored as LastFilename so that later saves under
                                            ' the same name skip the form.
                                            If DocumentObject.IsModifiable Then
                                                'could use a document by document do not change registry here but that is a little far afield
                                                If SetProperties(DocumentObject, True) Then updateinternalsetpropertiesattribute = Not Automaticcheck(DocumentObject, True) Else HandlingCode = HandlingCodeEnum.kEventCanceled

                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Catch
                        End Try
                    End If
                    Try
                        If DocumentObject.DocumentType = DocumentTypeEnum.kDrawingDocumentObject Then
                            Modeltodrawingproperties(DocumentObject.ReferencedDocuments.Item(DocumentObject.ReferencedDocuments.Count), DocumentObject)
                        End If
                    Catch ex As Exception

                    End Try
                End If
                If BeforeOrAfter = EventTimingEnum.kAfter Then
                    If updateinternalsetpropertiesattribute = True Then
                        updateinternalsetpropertiesattribute = False
                        Automaticcheck(DocumentObject, True)

                    End If
                    ' The Justset custom property is rewritten as "False" after every save, so the
                    ' skip in the Before phase applies to one save only.
                    Justsetprop(DocumentObject, True)
                End If
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Each metadata entry is matched to an open document, either by full file name or, for unsaved
    ''' documents, by display name and type. Only matched entries get the form and the optional new
    ''' file name.
    ''' </summary>
    Public Overrides Sub OnPopulateFileMetadata(FileMetadataObjects As ObjectsEnumerator, Formulae As String, Context As NameValueMap, ByRef HandlingCode As HandlingCodeEnum)
        'should only return handling code if an error, otherwise let others (doc metadata) update their parameters
        'determine whether to run this or not


        Dim oFileMetaData As FileMetadata

        Dim odoc As Document = Nothing

        For Each oFileMetaData In FileMetadataObjects
            Dim bVaultDoc As Boolean = False
            For Each odoc In m_application.Documents
                ' The flag is reset for each document, so only the document that matched sets it
                ' when the loop exits.
                bVaultDoc = False
                If odoc.FullFileName = oFileMetaData.FullFileName Then
                    'vault doc open
                    bVaultDoc = True
                    ' Justset is written "False" here before the form decides. It becomes "True"
                    ' only after the user confirms, and the following save event then skips the
                    ' form.
                    Justsetprop(odoc, True)
                    Exit For
                ElseIf odoc.FullFileName = "" Then
                    'vault doc not open and no active document or active document is not saved to disk
                    Dim doctype As DocumentTypeEnum
                    Select Case IO.Path.GetExtension(oFileMetaData.DisplayName)
                        Case ".ipt"
                            doctype = DocumentTypeEnum.kPartDocumentObject
                        Case ".iam"
                            doctype = DocumentTypeEnum.kAssemblyDocumentObject
                        Case ".ipn"
                            doctype = DocumentTypeEnum.kPresentationDocumentObject
                        Case ".idw", ".dwg"
                            doctype = DocumentTypeEnum.kDrawingDocumentObject
                        Case Else
                            ' An unrecognised extension ends the search for this entry, which
                            ' leaves it unmatched.
                            Exit For
                    End Select
                    'this code checks if there is a document open that matches this file with the correct file type
                    '- ie same file name, different files
                    If odoc.DisplayName = IO.Path.GetFileNameWithoutExtension(oFileMetaData.DisplayName) And odoc.DocumentType = doctype Then
                        bVaultDoc = True
                        Exit For
                    End If

                End If

            Next

            If bVaultDoc Then
                Try
                    Dim onsave As Boolean
                    If SetonSave Then
                        onsave = True
                    ElseIf odoc.DocumentType = DocumentTypeEnum.kPartDocumentObject And SetonSaveipt Then
                        onsave = True
                    ElseIf odoc.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject And SetonSaveiam Then
                        onsave = True
                    ElseIf odoc.DocumentType = DocumentTypeEnum.kDrawingDocumentObject And SetonSaveidwdwg Then
                        onsave = True
                    ElseIf odoc.DocumentType = DocumentTypeEnum.kPresentationDocumentObject And SetonSaveipn Then
                        onsave = True
                    Else
                        onsave = False
                    End If
                    If onsave = True Then
                        If CommonInventor.IsContentCenterComponent(odoc) = False Then
                            If CommonInventor.IsDesignAcceleratorComponent(odoc) = False Then
                                ' On OK, Justset is set to True for the coming save event. On
                                ' cancel, metadata population is cancelled and the remaining
                                ' entries are not processed.
                                If odoc.IsModifiable Then
                                    'could use a document by document do not change registry here but that is a little far afield
                                    'need to set up optional forcing open and setting the properties
                                    If SetProperties(odoc) Then Justsetprop(odoc, True, True) Else HandlingCode = HandlingCodeEnum.kEventCanceled : Exit Sub

                                End If
                            End If
                        End If
                    End If
                Catch
                End Try
                Dim Newname As String = ""
                ' The new name is applied only when Getfilename returns something. Drawings and
                ' presentations always return an empty name, so they keep their file name.
                If BAutoFileName = True Then
                    Newname = Getfilename(odoc)
                    If Newname <> "" Then
                        oFileMetaData.FileName = Newname
                        oFileMetaData.FileNameOverridden = True
                        'this needs a bit of work to ensure that something is changed and not just every time written

                    End If
                End If
                ' NotHandled lets other metadata handlers still run for this entry.
                HandlingCode = HandlingCodeEnum.kEventNotHandled

            End If

        Next


    End Sub

    ''' <summary>
    ''' Only Date and String values are copied. Any other type, or a missing property, leaves the
    ''' drawing value unchanged. Each property has its own Try, so one failure does not stop the
    ''' rest.
    ''' </summary>
    Friend Sub Modeltodrawingproperties(ByRef modeldoc As Document, ByRef drawingdoc As Document)
        Try
            If modeltodrawing = True Then
                For Each ofProps As PropertyDef.PropertyRow In modeltodrawinglist.ToArray()
                    Dim value As Object
                    Dim newvalue As Object
                    Try

                        value = InventorProperty.GetOrSetProp(modeldoc, InventorProperty.Stringtopropset(ofProps.PropertySet), ofProps.PropertyName, "", False)
                        If TypeOf (value) Is Date Then
                            Dim data As Date = value
                            ' Dates are passed as text through CStr, so the string follows the
                            ' current culture's date format.
                            newvalue = CType(InventorProperty.GetOrSetProp(drawingdoc, InventorProperty.Stringtopropset(ofProps.PropertySet), ofProps.PropertyName, CStr(data), True), Date)
                        ElseIf TypeOf (value) Is String Then
                            Dim data As String = value
                            newvalue = InventorProperty.GetOrSetProp(drawingdoc, InventorProperty.Stringtopropset(ofProps.PropertySet), ofProps.PropertyName, data, True)
                        End If

                    Catch ex As Exception

                    End Try

                Next

            End If

        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Unlike the model-to-drawing copy, there is no Try for each row here. The first failing
    ''' property ends the copy for the rows after it.
    ''' </summary>
    Friend Sub Drawingtomodelproperties(ByRef modeldoc As Document, ByRef drawingdoc As Document)

        Try
            If drawingtomodel = True Then
                For Each ofProps As PropertyDef.PropertyRow In drawingtomodellist.ToArray()
                    Dim value As Object
                    Dim newvalue As Object
                    value = InventorProperty.GetOrSetProp(drawingdoc, InventorProperty.Stringtopropset(ofProps.PropertySet), ofProps.PropertyName, "", False)
                    If TypeOf (value) Is Date Then
                        Dim data As Date = value
                        newvalue = CType(InventorProperty.GetOrSetProp(modeldoc, InventorProperty.Stringtopropset(ofProps.PropertySet), ofProps.PropertyName, CStr(data), True), Date)
                    ElseIf TypeOf (value) Is String Then
                        Dim data As String = value
                        newvalue = InventorProperty.GetOrSetProp(modeldoc, InventorProperty.Stringtopropset(ofProps.PropertySet), ofProps.PropertyName, data, True)
                    End If
                Next

            End If

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Returns the definition file path, copying the template shipped next to the add-in if the
    ''' file does not exist yet. It returns an empty string on failure. GetDataset then fails on the
    ''' copy and keeps the data already loaded.
    ''' </summary>
    Private Function Propdefxml() As String
        Dim propdefPath As String
        Try

            Dim filepath = m_application.FileLocations.DesignDataPath

            'do the defaultxml bit
            If bDefaultXML Then
                propdefPath = filepath & defaultxmlname
            Else
                Try
                    propdefPath = sxmlFilePath
                Catch ex As Exception
                    propdefPath = filepath & defaultxmlname
                End Try
            End If


            If IO.File.Exists(propdefPath) = False Then
                ' The template is only copied when no file exists, so an existing definition file
                ' is never overwritten.
                IO.File.Copy(appdir & "\PropertyDef.xml", propdefPath)
            End If


        Catch ex As Exception
            propdefPath = ""
        End Try
        Return propdefPath
    End Function

    ''' <summary>
    ''' With automatic set, the form is not shown when the file name matches LastFilename, and the
    ''' result is True. With no property rows loaded, the result is False.
    ''' </summary>
    Friend Function SetProperties(odoc As Document, Optional automatic As Boolean = False, Optional hideapply As Boolean = False, Optional preview As Boolean = False) As Boolean
        Try
            If automatic = True Then
                If Automaticcheck(odoc) Then Return True


            End If

            If formdata._Property.Rows.Count > 0 Then
                'should now work again for ding doc seeing as this has been updated to compare the file name as well as display name
                Dim fService As New FrmMCPropertiesDynamic(odoc, regpath, appdir, Me)

                If automatic = True Then
                    fService.automatic = automatic
                    fService.ControlBox = False
                End If
                If odoc.DocumentType = DocumentTypeEnum.kDrawingDocumentObject And odoc.ReferencedDocuments.Count > 0 Then
                    fService.CmdModelProps.Visible = True
                Else
                    fService.CmdModelProps.Visible = False
                End If
                fService.CmdApply.Visible = Not hideapply
                If hideapply Then
                    ' With Apply hidden, OK is moved into Apply's place so no gap is left.
                    fService.CmdOK.Location = fService.CmdApply.Location
                End If

                fService.preview = preview
                ' This overrides the visibility set above, so preview hides Apply as well as OK.
                fService.CmdApply.Visible = Not (preview Or hideapply)
                fService.CmdOK.Visible = Not preview

                fService.ShowDialog()
                If fService.DialogResult = Windows.Forms.DialogResult.OK Then
                    ' A manual OK also records the file name, so the next automatic save under
                    ' this name does not show the form again.
                    If Not automatic Then Automaticcheck(odoc, True)
                    fService.Close()

                    If odoc.DocumentType = DocumentTypeEnum.kDrawingDocumentObject Then
                        ' The drawing is updated so that text referencing the changed properties
                        ' reflects the new values.
                        CType(odoc, DrawingDocument).Update2(True)
                    End If

                    fService = Nothing
                    Return True
                Else
                    fService.Close()
                    fService = Nothing
                    Return False
                End If
            Else
                Return False
            End If


        Catch
            Return False
        End Try
    End Function
    Private Sub GetDataset(xmlfile As String)
        Try
            If Not IO.File.Exists(xmlfile) Then
                IO.File.Copy(appdir & "\PropertyDef.xml", xmlfile)
            End If

            ' Clear runs only after the file is known to exist or was copied. A failed copy
            ' therefore leaves the previous definitions in place rather than an empty set.
            formdata.Clear()
            formdata.ReadXml(xmlfile)

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The flag is stored as the text "True" or "False" in a custom property. When read, a missing
    ''' property counts as False, and any failure also returns False.
    ''' </summary>
    Private Function Justsetprop(ByRef odoc As Document, setit As Boolean, Optional setval As Boolean = False) As Boolean

        Dim sKey As String = "Justset"
        Try
            If setit Then
                Dim testvalue = InventorProperty.GetOrSetProp(odoc, InventorProperty.Propsetenum.Custom, sKey, CStr(setval), True)
                Return CBool(testvalue)
            End If
            Dim value = InventorProperty.GetOrSetProp(odoc, InventorProperty.Propsetenum.Custom, sKey, CStr(setval), False)
            If value = "Not Found" Then Return False Else Return CBool(value)
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns True when the LastFilename custom property equals the document's current file name
    ''' (name and extension, no folder), meaning the properties were already set under this name.
    ''' With UpdateToCurrent, the current name is also stored and True is returned. It returns False
    ''' for a document that has not been saved yet or when any step fails.
    ''' </summary>
    Private Function Automaticcheck(ByRef odoc As Document, Optional UpdateToCurrent As Boolean = False, Optional newfilename As String = "") As Boolean

        'need like properties on
        'so this version is public for use by other routines and the journal file
        'this is a comparison of the current file against the last time it was run
        'the hidden property is updated when the property set is done on saving
        'need to test whether this is true for all of the IO thing and also what happens if the thing is renamed.
        'all of the properties so far set the values rather than set the property, this should be done in a public set property routine as a different option

        Dim sKey As String = "LastFilename"
        Dim CurrentFileName As String
        Try


            If newfilename = "" Then
                CurrentFileName = IO.Path.GetFileName(odoc.FullFileName)
            Else
                CurrentFileName = newfilename
            End If

            If CurrentFileName = "" Then
                Return False
            Else
                Dim value As String = InventorProperty.GetOrSetProp(odoc, InventorProperty.Propsetenum.Custom, sKey, "", False)

                ' A value still held in the User Defined set is moved into the custom set and then
                ' removed from User Defined. Later reads therefore find it in the custom set.
                If value = "Not Found" Then
                    'try for file document property if not a part of the transition/upgrade from internal document properties to an external property set
                    value = InventorProperty.GetOrSetProp(odoc, InventorProperty.Propsetenum.UserDefined, sKey, "", False)
                    If value <> "Not Found" Then
                        'are the documents open to allow manipulating the properties here, so cant set core properties
                        'would need to rework setting to incorporate the equivalent core property
                        InventorProperty.GetOrSetProp(odoc, InventorProperty.Propsetenum.Custom, sKey, value, True)
                        odoc.PropertySets.Item("User Defined Properties").Item(sKey).Delete()
                    End If
                End If


                If value <> "Not Found" Then
                    If value = CurrentFileName Then
                        'set comparing to last run to prevent running more than once
                        Return True
                    End If
                End If

                If UpdateToCurrent Then
                    InventorProperty.GetOrSetProp(odoc, InventorProperty.Propsetenum.Custom, sKey, CurrentFileName, True)
                    Return True
                End If
                Return False
            End If
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Only parts and assemblies get a generated name. The property value is trimmed and stripped
    ''' of characters not allowed in file names. For example, " 12-345 " on a part gives
    ''' "12-345.ipt". An empty result means the file is not renamed.
    ''' </summary>
    Private Function Getfilename(oDoc As Document) As String
        Try

            'should this at least have an option (or be the only option) to overwrite the existing file name
            Dim extension As String

            Select Case oDoc.DocumentType
                Case DocumentTypeEnum.kPartDocumentObject
                    extension = ".ipt"
                Case DocumentTypeEnum.kAssemblyDocumentObject
                    extension = ".iam"
                Case Else
                    extension = ""
            End Select

            If extension = "" Then Return ""

            'need to remove any not allowed characters that make up the file name
            Dim NewFileName As String = ""
            Try

                NewFileName = Trim(InventorProperty.GetOrSetProp(oDoc, InventorProperty.Propsetenum.Custom, "filepropertyexpression", autofilenameproperty, True))
                NewFileName = TextUtils.RemoveInvalidFileNameCharacters(NewFileName)

            Catch ex As Exception
            End Try

            If NewFileName <> "" Then
                Return NewFileName & extension
            End If

            Return ""
        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Each read reloads the definitions from the XML file, and each write saves them back to it,
    ''' so the file is the shared copy.
    ''' </summary>
    Public Property PropertySet As PropertyDef
        Get
            ' Edits made to the returned object are lost on the next read unless they are assigned
            ' back through the setter.
            GetDataset(Propdefxml)
            Return formdata
        End Get
        Set(value As PropertyDef)
            formdata = value
            formdata.WriteXml(Propdefxml)

        End Set
    End Property

    Public Property SetonSave As Boolean
        Get
            Return bSetonSave
        End Get
        Set(value As Boolean)
            bSetonSave = value
            RegistryUtils.WriteRegistry(regpath, UpdatePropertiesOnSaveRegKey, value)
        End Set
    End Property
    Public Property SetonSaveipt As Boolean
        Get
            Return bSetonSaveipt
        End Get
        Set(value As Boolean)
            bSetonSaveipt = value
            RegistryUtils.WriteRegistry(regpath, UpdatePropertiesOnSaveiptRegKey, value)
        End Set
    End Property
    Public Property SetonSaveiam As Boolean
        Get
            Return bSetonSaveiam
        End Get
        Set(value As Boolean)
            bSetonSaveiam = value
            RegistryUtils.WriteRegistry(regpath, UpdatePropertiesOnSaveiamRegKey, value)
        End Set
    End Property
    Public Property SetonSaveidwdwg As Boolean
        Get
            Return bSetonSaveidwdwg
        End Get
        Set(value As Boolean)
            bSetonSaveidwdwg = value
            RegistryUtils.WriteRegistry(regpath, UpdatePropertiesOnSaveidwdwgRegKey, value)
        End Set
    End Property
    Public Property SetonSaveipn As Boolean
        Get
            Return bSetonSaveipn
        End Get
        Set(value As Boolean)
            bSetonSaveipn = value
            RegistryUtils.WriteRegistry(regpath, UpdatePropertiesOnSaveipnRegKey, value)
        End Set
    End Property
    Public Property DefaultXML As Boolean
        Get
            Return bDefaultXML
        End Get
        Set(value As Boolean)
            bDefaultXML = value
            RegistryUtils.WriteRegistry(regpath, DefaultXMLRegKey, value)
        End Set
    End Property
    Public ReadOnly Property DefaultXmlFileName
        Get
            Return defaultxmlname
        End Get
    End Property
    Public Property SFileNameProperty As String
        Get
            Return autofilenameproperty
        End Get
        Set(value As String)
            autofilenameproperty = value
            RegistryUtils.WriteRegistry(regpath, autofilenamepropertyRegKey, value)
        End Set
    End Property
    Public Property BAutoFileName As Boolean
        Get
            Return autofilename
        End Get
        Set(value As Boolean)
            autofilename = value
            RegistryUtils.WriteRegistry(regpath, autofilenameRegKey, value)
        End Set
    End Property
    Public Property SFolderNameProperty As String
        Get
            Return autofoldernameproperty
        End Get
        Set(value As String)
            autofoldernameproperty = value
            RegistryUtils.WriteRegistry(regpath, autofoldernamepropertyRegKey, value)
        End Set
    End Property
    Public Property BAutoFolderName As Boolean
        Get
            Return autofoldername
        End Get
        Set(value As Boolean)
            autofoldername = value
            RegistryUtils.WriteRegistry(regpath, autofoldernameRegKey, value)
        End Set
    End Property
    Public Property XmlFilePath As String
        Get
            Return sxmlFilePath
        End Get
        Set(value As String)
            sxmlFilePath = value
            RegistryUtils.WriteRegistry(regpath, xmlFilePathRegKey, value)
        End Set
    End Property
End Class
