' Builds the sheet metal DXF export form for the active assembly. On Load it restores the saved
' options into the controls, walks the assembly's referenced documents to collect one entry per
' sheet metal component definition, and then fills the grid from those entries. PopulateDictDefs
' drives the walk. GetDocumentDescriptorInfo filters each descriptor down to sheet metal parts and
' decides whether a part gets a new row or is merged by part number. AddToDictDefs records the
' iProperties, file name, formatted thickness and occurrence count for a row. oDictDefs,
' oDictFoundPNs and oDictFoundFullFNs are shared state that is cleared before each walk, and
' PopulateDGV reads them only after the walk has finished.
Imports Inventor
Imports Fenravia.InventorToolkit.Base

Partial Public Class ExportControls
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Load later reads m_application and Title, so both are stored here before the form can be
	''' shown.
	''' </summary>
	Public Sub New(ByVal App As Inventor.Application, ByVal ToolNameInput As String, ByVal exportdxfcmd As CustomCommand)
		' This call is required by the designer.
		m_application = App
		' Title is used as the caption of every message box, with underscores turned into spaces.
		Title = ToolNameInput
		sendercommand = exportdxfcmd
		InitializeComponent()
		' Add any initialization after the InitializeComponent() call.
	End Sub

	Public WrapLength As Integer = 120

	'Text Building variables
	Public PropStringBuilder As New Text.StringBuilder
	''' <summary>
	''' Property names offered for building names and text, each mapped to its property set
	''' identifier. QTY, Thickness and Filename have no identifier, which matches the three values
	''' AddToDictDefs computes itself rather than reading from a property set.
	''' </summary>
	Public PropDict As New Dictionary(Of String, String)
	''' <summary>
	''' Delimiter choices, each written as the character followed by its label, for example "-
	''' (Hyphen)".
	''' </summary>
	Public DelimList As New List(Of String)
	Public oConfirmEntryPath As String = ""

	Public TextHeight As String = "8.0"

	''' <summary>
	''' Maps each iProperty name to the property set identifier passed to PropertySets.Item. The
	''' Part Number lookup and GetProps both read it.
	''' </summary>
	Public oDictProps As New Dictionary(Of String, String)
	Public DelimDict As New Dictionary(Of String, Byte)

	Dim InfoText As String = ""
	Dim InfoAddText As String = ""

	Dim sendercommand As Fenravia.InventorToolkit.Base.CustomCommand
	'Translator Property Variables - use these below in the actual export function...

	Public RowFailure As Boolean = False
	' Set when PopulateDictDefs closes the form because collection failed, so Load stops there.
	Dim CollectionFailed As Boolean = False

	''' <summary>
	''' One entry per sheet metal definition that becomes a grid row. The inner keys are a property
	''' name plus "PROP", for example "Part NumberPROP" or "QTYPROP". A definition merged into
	''' another row never gets a key of its own.
	''' </summary>
	Dim oDictDefs As New Dictionary(Of SheetMetalComponentDefinition, Dictionary(Of String, Object))
	''' <summary>
	''' Used as a set: the full file names already handled in part number mode. The Byte value is
	''' never read. It stops a file that is reached through several assemblies from being merged
	''' more than once.
	''' </summary>
	Dim oDictFoundFullFNs As New Dictionary(Of String, Byte)
	''' <summary>
	''' The first definition seen for each Part Number value. Later files with the same number are
	''' merged into that definition's row.
	''' </summary>
	Dim oDictFoundPNs As New Dictionary(Of String, SheetMetalComponentDefinition)

	Private Sub ExportControls_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

		' Initialized becomes True only at the very end of a successful load, so every early exit
		' leaves it False.
		Initialized = False

		Dim AnyUnresolved As Boolean = False

		' Inventor's user interaction is turned off while the assembly is scanned and turned back
		' on once the form is ready.
		m_application.UserInterfaceManager.UserInteractionDisabled = True

		oDictDefs.Clear()


		Dim oAssDoc As Inventor.AssemblyDocument = m_application.ActiveEditDocument

		Dim TimerStart As DateTime = Now

		' An unsaved document has no full file name, or its save counter is still zero. The export
		' folder can be taken from the assembly's location, so the form closes here instead of
		' continuing.
		If String.IsNullOrEmpty(oAssDoc.FullFileName) OrElse oAssDoc.FileSaveCounter = 0 Then
			MsgBox("This file has not yet been saved and doesn't exist on disk! - please save it first", vbInformation, Title.Replace("_", " "))
			m_application.UserInterfaceManager.UserInteractionDisabled = False
			Me.Close()
			Exit Sub
		End If

		' Setting 1 uses the assembly's folder and setting 2 uses the active project's workspace,
		' and both lock the Browse button. Setting 3 enables Browse and leaves ExportLocation as
		' it is. Any other value shows a message and falls back to the assembly radio button.
		Select Case ExportLocationRadioBox

			Case 1
				Me.RadioAssemblyLocation.Checked = True
				Me.ButtonBrowse.Enabled = False
				Me.ExportLocation = System.IO.Path.GetDirectoryName(m_application.ActiveEditDocument.FullFileName)
			Case 2
				Me.RadioWorkspaceLocation.Checked = True
				Me.ButtonBrowse.Enabled = False
				Me.ExportLocation = m_application.DesignProjectManager.ActiveDesignProject.WorkspacePath
			Case 3
				Me.RadioBrowseLocation.Checked = True
				Me.ButtonBrowse.Enabled = True
			Case Else
				MsgBox("Error in options for DXF export - ExportLocationRadioBox. This should be '1', '2' or '3'.", MsgBoxStyle.OkOnly, Title.Replace("_", " "))
				Me.RadioAssemblyLocation.Checked = True
				Me.ButtonBrowse.Enabled = False
		End Select


		' Both builder areas start disabled and are enabled only when the user starts building a
		' format.
		EnableFileNameControls(False, 999)
		EnableDXFTextControls(False, 999)


		CheckBoxAddDXFText.Checked = AddTextInsideDXF
		RadioButtonDXFTextSizeFixed.Checked = DXFTextSizeIsFixed
		RadioButtonDXFTextSizeScaled.Checked = Not DXFTextSizeIsFixed
		NumericUpDownDXFFixedTextSize.Value = DXFTextSizeFixed
		ComboBoxDXFTextScale.Text = DXFTextSizeScaled
		ComboBoxDXFTextLocation.Text = DXFTextLocation

		' The text size group and the text location can be used only while adding text inside the
		' DXF is switched on.
		GroupBoxDXFTextSize.Enabled = AddTextInsideDXF
		LabelDXFTextLocation.Enabled = AddTextInsideDXF
		ComboBoxDXFTextLocation.Enabled = AddTextInsideDXF

		' When the DXF text is the same as the file name, there is no separate text format to
		' build.
		If SameTextAsFilename Then
			ButtonBuildDXFText.Enabled = False
		End If

		ButtonSaveFileNameFormat.Enabled = False

		SetExportLocationLabel()

		' Any value other than exactly "PartNumber" selects merging by file name.
		If RowMerging = "PartNumber" Then
			RadioButtonRowMergeByPartNumber.Checked = True
		Else
			RadioButtonRowMergeByFileName.Checked = True
		End If


		CheckBoxFilterOutReferenceComps.Checked = FilterOutReferenceComps
		CheckBoxFilterOutInvisibleComps.Checked = FilterOutInvisibleComps

		Dim oAsmCompDef As Inventor.AssemblyComponentDefinition = oAssDoc.ComponentDefinition
		Dim oOccs As Inventor.ComponentOccurrences

		Dim arrUnresRefCompDefs As New List(Of String)
		Dim oRefDoc As Inventor.PartDocument = Nothing

		CheckBoxRebaseToFirstQuadrant.Checked = RebaseGeometry
		CheckBoxSimplifySplines.Checked = SimplifySplines
		CheckBoxMergePolyLines.Checked = MergePolylines

		ComboBoxDXFVersion.Text = DXFVersion

		' Dictionary.Add throws on a duplicate key, so the clear is needed because Load can run
		' again on the same instance.
		oDictProps.Clear()

		oDictProps.Add("Part Number", "{32853F0F-3444-11D1-9E93-0060B03C1CA6}")
		oDictProps.Add("Stock Number", "{32853F0F-3444-11D1-9E93-0060B03C1CA6}")
		oDictProps.Add("Description", "{32853F0F-3444-11D1-9E93-0060B03C1CA6}")
		oDictProps.Add("Material", "{32853F0F-3444-11D1-9E93-0060B03C1CA6}")
		oDictProps.Add("Comments", "{F29F85E0-4FF9-1068-AB91-08002B27B3D9}")
		oDictProps.Add("Revision Number", "{F29F85E0-4FF9-1068-AB91-08002B27B3D9}")
		oDictProps.Add("Title", "{F29F85E0-4FF9-1068-AB91-08002B27B3D9}")

		oDictProps.Add("Project", "{32853F0F-3444-11D1-9E93-0060B03C1CA6}")
		oDictProps.Add("Author", "{F29F85E0-4FF9-1068-AB91-08002B27B3D9}")
		oDictProps.Add("Keywords", "{F29F85E0-4FF9-1068-AB91-08002B27B3D9}")

		Dim TimerEnd As DateTime

		' All three collections are emptied so that a new walk never sees rows or part numbers
		' left from an earlier one.
		oDictDefs.Clear()
		oDictFoundPNs.Clear()
		oDictFoundFullFNs.Clear()

		' AnyUnresolved is passed by reference as PromptedForSaveReq, so the walk can change it.
		PopulateDictDefs(oAssDoc, oAsmCompDef, oRefDoc, AnyUnresolved)

		' A failed collection has told the user and closed the form already.
		If CollectionFailed Then
			m_application.UserInterfaceManager.UserInteractionDisabled = False
			Exit Sub
		End If

		' No sheet metal definition was collected, so there is nothing to export and the form
		' closes.
		If oDictDefs.Count = 0 Then
			MsgBox("No sheet metal parts found in the current assembly. Exiting...", MsgBoxStyle.Information, Title.Replace("_", " "))
			DGV.Dispose()
			Me.Close()
			Exit Sub
		End If

		TimerEnd = Now
		Dim TimerDiff = TimerEnd.Subtract(TimerStart)

		' The columns are sized to their contents only after the rows exist, because AllCells
		' measures the cell contents.
		PopulateDGV()
		DGV.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)

		'Re-use for filename props - keep the defaults within here
		PropDict.Clear()
		' Cleared before refilling for the same duplicate key reason as oDictProps.
		PropDict.Add("Description", "{32853F0F-3444-11D1-9E93-0060B03C1CA6}")
		PropDict.Add("Material", "{32853F0F-3444-11D1-9E93-0060B03C1CA6}")
		PropDict.Add("Part Number", "{32853F0F-3444-11D1-9E93-0060B03C1CA6}")
		PropDict.Add("Project", "{32853F0F-3444-11D1-9E93-0060B03C1CA6}")
		PropDict.Add("Stock Number", "{32853F0F-3444-11D1-9E93-0060B03C1CA6}")
		PropDict.Add("Author", "{F29F85E0-4FF9-1068-AB91-08002B27B3D9}")
		PropDict.Add("Comments", "{F29F85E0-4FF9-1068-AB91-08002B27B3D9}")
		PropDict.Add("Keywords", "{F29F85E0-4FF9-1068-AB91-08002B27B3D9}")
		PropDict.Add("Revision Number", "{F29F85E0-4FF9-1068-AB91-08002B27B3D9}")
		PropDict.Add("Title", "{F29F85E0-4FF9-1068-AB91-08002B27B3D9}")
		PropDict.Add("QTY", "")
		PropDict.Add("Thickness", "")
		PropDict.Add("Filename", "")

		DelimList.Clear()
		DelimList.Add(". (Full Stop)")
		DelimList.Add("- (Hyphen)")
		DelimList.Add("_ (Underscore)")
		DelimList.Add("~ (Tilde)")
		DelimList.Add("  (Space)")
		DelimList.Add("; (Semicolon)")
		DelimList.Add(", (Comma)")

		' Sort uses the default string comparer, so the entries are shown in the order of their
		' text, not the order in which they were added.
		DelimList.Sort()

		LabelMainInfo.ForeColor = Color.DarkSlateGray

		ProgressBar1.Visible = False
		TextBoxTextBuilder.Visible = False

		CheckBoxIncludeThicknessUnits.Checked = IncludeThicknessUnits
		NumericUpDownThicknessDP.Value = DecimalPlaces

		SetTooltips()

		' Setting TopMost on and then off brings the form to the front without keeping it above
		' other windows afterwards.
		Me.TopMost = True
		Me.TopMost = False

		m_application.UserInterfaceManager.UserInteractionDisabled = False

		Initialized = True

	End Sub

	''' <summary>
	''' The delays are in milliseconds: a tip stays up for 8 seconds, appears after 1 second, and
	''' takes half a second to move to the next control. ShowAlways shows tips even while the form
	''' is not active.
	''' </summary>
	Private Sub SetTooltips()

		ToolTip1.AutoPopDelay = 8000
		ToolTip1.InitialDelay = 1000
		ToolTip1.ReshowDelay = 500
		ToolTip1.ShowAlways = True

		ToolTip1.SetToolTip(Me.RadioAssemblyLocation, "Export the DXf files to the same folder location as the current assembly file...")
		ToolTip1.SetToolTip(Me.RadioWorkspaceLocation, "Export the DXf files to the top level workspace location as defined by the currently active Inventor project file...")
		ToolTip1.SetToolTip(Me.RadioBrowseLocation, "Export the DXf files to a folder location of your choice - use the browse button to define...")
		ToolTip1.SetToolTip(Me.ButtonBrowse, "Browse to choose the export folder for the DXF files...")

		ToolTip1.SetToolTip(Me.ButtonViewFilename, "View the current defined format for the file naming of the DXF files...")
		ToolTip1.SetToolTip(Me.ButtonBuildFilename, "Define the format for the file naming of the DXF files, using iProperties and free text if desired...")
		ToolTip1.SetToolTip(Me.ComboBoxFilenameProps, "Choose iProperties to be included in the file naming of the DXF files...")
		ToolTip1.SetToolTip(Me.TextBoxFreeText, "Enter free text to be included in the file naming of the DXF files...")
		ToolTip1.SetToolTip(Me.ButtonAddProp, "Add the selected iProperty to be included in the file naming of the DXF files...")
		ToolTip1.SetToolTip(Me.ButtonAddFreeText, "Add the entered free text to be included in the file naming of the DXF files...")
		ToolTip1.SetToolTip(Me.ButtonSaveFileNameFormat, "Save the defined format for the file naming of the DXF files...")
		ToolTip1.SetToolTip(Me.ButtonCancelFileName, "Cancel creating a new format for the file naming of the DXF files...")

		ToolTip1.SetToolTip(Me.CheckBoxAddDXFText, "Automatically add text inside the DXF files, based on iProperty values, or free text...")
		ToolTip1.SetToolTip(Me.ButtonViewDXFText, "View the current defined format for the text to be included inside the DXF files...")
		ToolTip1.SetToolTip(Me.ButtonBuildDXFText, "Define the format for the text to be added inside the DXF files, using iProperties and free text if desired...")
		ToolTip1.SetToolTip(Me.ComboBoxDXFTextProps, "Choose iProperties to be included as text inside the DXF files...")
		ToolTip1.SetToolTip(Me.TextBoxFreeTextDXFText, "Enter free text to be included as text inside the DXF files...")
		ToolTip1.SetToolTip(Me.ButtonAddPropDXFText, "Add the selected iProperty to be included in the DXF file text...")
		ToolTip1.SetToolTip(Me.ButtonAddFreeTextDXFText, "Add the entered free text to be included in the DXF file text...")
		ToolTip1.SetToolTip(Me.ButtonAddDXFNewLine, "Add a new line in the DXF text to be included...")
		ToolTip1.SetToolTip(Me.ButtonSaveDXFTextFormat, "Save the new format for the text to be included in the DXF files...")
		ToolTip1.SetToolTip(Me.ButtonCancelDXFText, "Cancel creating a new format for the text to be included in the DXF files...")
		ToolTip1.SetToolTip(Me.ComboBoxDXFTextLocation, "Specify the location for the text to be included in the DXF files...")

		ToolTip1.SetToolTip(Me.RadioButtonDXFTextSizeFixed, "Specify a fixed text height for the text to be included in the DXF files...")
		ToolTip1.SetToolTip(Me.RadioButtonDXFTextSizeScaled, "Specify that the text to be included in each DXF file should be automatically scaled relative to the diagonal extents of the DXF geometry. for instance if you have specified '1/100' and the DXF file measures 100mm diagonally, the text height will be 1 mm...")
		ToolTip1.SetToolTip(Me.NumericUpDownDXFFixedTextSize, "Choose the fixed text height for the text to be included in the DXF files...")
		ToolTip1.SetToolTip(Me.ComboBoxDXFTextScale, "Choose the relative scale for the text to be included in the DXF files...")

		ToolTip1.SetToolTip(Me.ButtonLayerSettings, "Choose the layer formatting for the exported DXF files...")

		ToolTip1.SetToolTip(Me.CheckBoxMergePolyLines, "Merge the outer profile of the DXF into a single polyline...")
		ToolTip1.SetToolTip(Me.CheckBoxSimplifySplines, "Simplify splines by replacing them with small line segments...")
		ToolTip1.SetToolTip(Me.CheckBoxRebaseToFirstQuadrant, "Automatically move the geometry into the first quadrant (so that the lower left corner of the geometry is positioned as close to (0,0) as possible...")
		ToolTip1.SetToolTip(Me.ButtonExport, "Export the DXF files with the specified format. A 'review/cancel' page will be displayed before the export begins, to allow checking of the filenames and export location...")
		ToolTip1.SetToolTip(Me.RadioButtonRowMergeByFileName, "A single DXF file will be exported for each unique sheet metal part file found in the assembly (with the QTY value reflecting the total occurrence QTY for that file.")
		ToolTip1.SetToolTip(Me.RadioButtonRowMergeByPartNumber, "Multiple sheet metal part files will be merged into a single row (producing a single DXF file output) if they have the same Part Number iProperty value. This is the same as the default 'merge by Part Number' behaviour of the Inventor Bill of Materials (BOM). Please note that part files with completely different geometry may have been assigned the same Part Number iProperty (depending on your workflow), which would result in undesirable merging, and a DXF output list that is not a true reflection of the assembly contents. Use this setting with caution.")
		ToolTip1.SetToolTip(Me.CheckBoxIncludeThicknessUnits, "Include or do not include the units string (e.g. mm) for the thickness proerty wherever it appears. Note this will be according to the document units, and this setting applies to both the filename and the DXF included text (if applicable).")
		ToolTip1.SetToolTip(Me.NumericUpDownThicknessDP, "Specify the number of decimal places for the thickness proerty wherever it appears. Note this setting applies to both the filename and the DXF included text (if applicable).")

	End Sub

	''' <summary>
	''' Rebuilds the grid from oDictDefs. The argument order in Rows.Add must match the designer's
	''' column order: file name, part number, stock number, description, revision, material,
	''' thickness, quantity. An entry whose quantity is 0 gets no row, so the count label counts
	''' only rows that will be exported.
	''' </summary>
	Public Sub PopulateDGV()

		Me.DGV.Rows.Clear()

		For Each oKVP In oDictDefs
			If Not oKVP.Value.Item("QTYPROP") = 0 Then
				DGV.Rows.Add(oKVP.Value.Item("FilenamePROP"), oKVP.Value.Item("Part NumberPROP"), oKVP.Value.Item("Stock NumberPROP"), oKVP.Value.Item("DescriptionPROP"), oKVP.Value.Item("Revision NumberPROP"), oKVP.Value.Item("MaterialPROP"), oKVP.Value.Item("ThicknessPROP"), oKVP.Value.Item("QTYPROP"))
				' A row whose file name reads "Varies" is shaded WhiteSmoke so it stands out from
				' rows with a single file.
				If oKVP.Value.Item("FilenamePROP") = "Varies" Then
					' Rows.Add appends the row, so the row just added is the last one in the
					' collection.
					Dim oNewRow As DataGridViewRow = DGV.Rows.Item(DGV.Rows.Count - 1)
					For Each oCell As DataGridViewCell In oNewRow.Cells
						oCell.Style.BackColor = Color.WhiteSmoke
					Next
				End If
			End If
		Next

		ProgressLabel.Text = "Quantity of DXF Files to Export: " & DGV.RowCount

	End Sub

	''' <summary>
	''' Runs in two passes. The first covers the descriptors of the top assembly. The second goes
	''' through every assembly in AllReferencedDocuments, which covers nested subassemblies, and
	''' visits each one's descriptors. A part can therefore be visited more than once, and
	''' AddToDictDefs and oDictFoundFullFNs take care of the repeats. CT is passed by reference so
	''' the status bar numbering keeps counting across assemblies. On any failure the method sets
	''' CollectionFailed, closes the form and stops at once.
	''' </summary>
	Public Sub PopulateDictDefs(ByVal oDoc As Inventor.AssemblyDocument, ByRef oDef As Inventor.AssemblyComponentDefinition, ByRef oRefDoc As Inventor.PartDocument, ByRef PromptedForSaveReq As Boolean)

		Dim CT As Integer = 1

		'GATHER ALL DOCDESC OBJECTS FROM THIS ASSEMBLY FILE

		Dim oDDE As Inventor.DocumentDescriptorsEnumerator = oDoc.ReferencedDocumentDescriptors
		Dim oDD As Inventor.DocumentDescriptor = Nothing

		Dim oOccs As Inventor.ComponentOccurrences = oDef.Occurrences

		For Each oDD In oDDE

			' False means collection failed and the user has already been told, so the walk stops
			' at this point.
			If Not GetDocumentDescriptorInfo(oDD, oRefDoc, oOccs, PromptedForSaveReq, CT) Then
				CollectionFailed = True
				Me.Close()
				Exit Sub
			End If

		Next

		'GATHER ALL DOCDESC OBJECTS FOR REFERENCED ASSEMBLIES

		Dim oDocs As Inventor.DocumentsEnumerator = oDoc.AllReferencedDocuments
		For Each oDocItem In oDocs
			'Check it's an assy
			If oDocItem.DocumentType = Inventor.DocumentTypeEnum.kAssemblyDocumentObject Then
				oDDE = oDocItem.ReferencedDocumentDescriptors
				Dim oRefAssyDoc As Inventor.AssemblyDocument = oDocItem
				Dim oRefDef As Inventor.AssemblyComponentDefinition = oRefAssyDoc.ComponentDefinition

				Dim oicOccs As Inventor.ComponentOccurrences = Nothing
				' If the occurrences cannot be read, collection stops and the assembly's full file
				' name is shown to the user.
				Try
					oicOccs = oRefDef.Occurrences
				Catch
					MsgBox("Unable to retrieve the assembly occurrences for the following assembly - please contact developer..." & vbLf & vbLf & oRefAssyDoc.FullFileName, MsgBoxStyle.OkOnly, Title)
					CollectionFailed = True
					Me.Close()
					Exit Sub
				End Try

				' An assembly with no referenced documents is skipped.
				If oDDE.Count > 0 Then
					For Each oDD In oDDE
						If Not GetDocumentDescriptorInfo(oDD, oRefDoc, oOccs, PromptedForSaveReq, CT) Then
							CollectionFailed = True
							Me.Close()
							Exit Sub
						End If
					Next
				End If

			End If

		Next

	End Sub


	''' <summary>
	''' Returns False only when collection must stop. It returns True for every descriptor it skips:
	''' documents that are not parts, suppressed references, missing files and parts that are not
	''' sheet metal.
	''' </summary>
	Public Function GetDocumentDescriptorInfo(ByVal DocDesc As Inventor.DocumentDescriptor, ByRef oRefDoc As Inventor.PartDocument, ByVal oOccs As Inventor.ComponentOccurrences, ByRef PromptedForSaveReq As Boolean, ByRef CT As Integer) As Boolean

		Dim AnyUnresolved As Boolean = False

		Dim oSMCompDef As Inventor.SheetMetalComponentDefinition = Nothing

		If DocDesc.ReferencedDocumentType = Inventor.DocumentTypeEnum.kPartDocumentObject Then
			' ReferencedDocument is read before the missing reference checks.
			oRefDoc = DocDesc.ReferencedDocument
			' A suppressed missing reference is skipped without a message. An unsuppressed one
			' shows a warning naming the file and is then skipped.
			If DocDesc.ReferenceMissing = True Then
				If DocDesc.ReferenceSuppressed = True Then
					Return True
				Else
					If AnyUnresolved = False Then
						MsgBox("There is at least one unresolved component in this assembly - which may be a sheet metal part" & vbLf & vbLf & DocDesc.FullDocumentName & vbLf & vbLf & "You can continue without resolving it, but if it is a sheet metal component it cannot be exported as a DXF until you resolve the file.", MsgBoxStyle.OkOnly, Title.Replace("_", " "))
						AnyUnresolved = True
						Return True
					End If
				End If

			End If


			' Only sheet metal component definitions go on; any other part falls through to return
			' True.
			If oRefDoc.ComponentDefinition.Type = Inventor.ObjectTypeEnum.kSheetMetalComponentDefinitionObject Then

				' Any exception while reading the part turns into a message and a False result,
				' which stops the whole walk.
				Try


					If oRefDoc.Dirty = True And PromptedForSaveReq = False Then
					End If

					oSMCompDef = oRefDoc.ComponentDefinition

					m_application.StatusBarText = "Sheet Metal Component No. " & CT & "..."
					' CT is numbered only for sheet metal parts and drives the status bar text.
					CT = CT + 1

					' Trace: A.ipt and B.ipt both have Part Number "PN-100". A is seen first, so
					' it gets a row and is recorded in both dictionaries. B finds the number
					' already present but its file is new, so it is merged into A's row. If A is
					' reached again through another assembly, its file is already recorded, so it
					' is skipped.
					If RowMerging = "PartNumber" Then

						' The Part Number property set is found through the identifier stored in
						' oDictProps.
						Dim strPN As String = oRefDoc.PropertySets.Item(oDictProps.Item("Part Number")).Item("Part Number").Value

						If Not oDictFoundPNs.ContainsKey(strPN) Then
							oDictFoundPNs.Add(strPN, oSMCompDef)
							AddToDictDefs(oSMCompDef, oOccs, oRefDoc)
						Else
							If Not oDictFoundFullFNs.ContainsKey(oSMCompDef.Document.FullFileName) Then
								Dim oMatchSMCompDef As Inventor.SheetMetalComponentDefinition = oDictFoundPNs.Item(strPN)
								' The first definition for this number should already have a row;
								' if it does not, collection stops with a message.
								If oDictDefs.ContainsKey(oMatchSMCompDef) Then
									AddToMergedRow(oMatchSMCompDef, oSMCompDef, oOccs, oRefDoc)
								Else
									MsgBox("Unexpected error merging for identical Part Numbers - please contact developer.", MsgBoxStyle.OkOnly, Title.Replace("_", " "))
									Return False
								End If
							End If
						End If
						' The file is recorded whether it created a row or was merged, so a later
						' visit to the same file does nothing.
						If Not oDictFoundFullFNs.ContainsKey(oSMCompDef.Document.FullFileName) Then
							oDictFoundFullFNs.Add(oSMCompDef.Document.FullFileName, 0)
						End If


					Else

						' In file name mode every definition gets its own row, and AddToDictDefs
						' ignores definitions it has already stored.
						AddToDictDefs(oSMCompDef, oOccs, oRefDoc)

					End If


				Catch
					MsgBox("Unexpected error collecting sheet metal part information - please contact developer...", MsgBoxStyle.OkOnly, Title.Replace("_", " "))
					Return False
				End Try
			End If
		End If

		Return True

	End Function

	''' <summary>
	''' Acts only the first time a definition is seen. The inner dictionary is added to oDictDefs
	''' before GetProps runs, so that entry already exists when GetProps receives oDictDefs and
	''' oDictProps. The short file name, the formatted thickness and the occurrence count are then
	''' added alongside the properties.
	''' </summary>
	Public Sub AddToDictDefs(ByVal oSMCompDef As Inventor.SheetMetalComponentDefinition, ByVal oOccs As Inventor.ComponentOccurrences, ByVal oRefDoc As Inventor.PartDocument)

		If Not oDictDefs.ContainsKey(oSMCompDef) Then
			Dim CompDefOccs As Integer = GetOccsFromCompDef(oSMCompDef, oOccs)
			Dim oTempDictAtts As New Dictionary(Of String, Object)
			oTempDictAtts.Clear()
			oDictDefs.Add(oSMCompDef, oTempDictAtts)
			GetProps(oRefDoc, oSMCompDef, oDictDefs, oDictProps)
			oDictDefs.Item(oSMCompDef).Add("FilenamePROP", System.IO.Path.GetFileName(oRefDoc.FullFileName))
			Dim strThicknessValue As String = GetFormattedThickness(oSMCompDef)
			oDictDefs.Item(oSMCompDef).Add("ThicknessPROP", strThicknessValue)
			oDictDefs.Item(oSMCompDef).Add("QTYPROP", CompDefOccs)
		End If

	End Sub

	''' <summary>
	''' Rounds the value with a fixed format chosen by DecimalPlaces, which is compared with the
	''' strings "0" to "4". For example, 1.5 with "2" becomes "1.50". Any other DecimalPlaces value
	''' returns an empty string. ModVal is passed ByRef but is not changed.
	''' </summary>
	Public Function GetUnitsStringForThickness(ByRef ModVal As Double) As String

		Dim NewVal As String = ""

		Select Case DecimalPlaces

			Case "0"
				NewVal = ModVal.ToString("0")

			Case "1"
				NewVal = ModVal.ToString("0.0")

			Case "2"
				NewVal = ModVal.ToString("0.00")

			Case "3"
				NewVal = ModVal.ToString("0.000")

			Case "4"
				NewVal = ModVal.ToString("0.0000")

		End Select

		Return NewVal

	End Function

	''' <summary>
	''' ModelValue is in Inventor's internal unit, centimeters, and is converted to the document's
	''' length unit. For example, 0.3 cm becomes 3 mm, and 0.254 cm becomes 0.1 inch. Centimeter
	''' documents and any length unit not listed keep the centimeter value.
	''' </summary>
	Public Function GetModelValueofThickness(ByRef oSMCompDef As Inventor.SheetMetalComponentDefinition) As Double

		Dim ThicknessModVal As Double = oSMCompDef.Thickness.ModelValue

		Select Case oSMCompDef.Document.UnitsOfMeasure.LengthUnits

			Case Inventor.UnitsTypeEnum.kMillimeterLengthUnits
				ThicknessModVal = ThicknessModVal * 10

			Case Inventor.UnitsTypeEnum.kInchLengthUnits
				ThicknessModVal = ThicknessModVal / 2.54

			Case Inventor.UnitsTypeEnum.kCentimeterLengthUnits

		End Select

		Return ThicknessModVal

	End Function

	''' <summary>
	''' Converts the thickness to the document's length unit and rounds it, then adds the thickness
	''' parameter's Units string when that option is on. For example, 0.15 cm in a millimeter
	''' document with 2 decimal places becomes "1.50" followed by a space and the units.
	''' </summary>
	Public Function GetFormattedThickness(ByVal oSMCompDef As Inventor.SheetMetalComponentDefinition) As String

		Dim NewThicknessValue As Double = GetModelValueofThickness(oSMCompDef)
		Dim NewThickness As String = GetUnitsStringForThickness(NewThicknessValue)

		If IncludeThicknessUnits = True Then
			NewThickness = NewThickness & " " & oSMCompDef.Thickness.Units
		End If

		Return NewThickness

	End Function

End Class
