Imports Inventor

''' <summary>
''' Exports a document through one of Inventor's translator add-ins.
''' </summary>
Public Class Translator

    ''' <summary>The translators the toolkit exports through; the names become registry keys and text.</summary>
    Public Enum TranslatorType
        PDF3D_Translator
        AUTODWF
        AUTODWG
        DXF2_Translator
        AUTOMODELDWG
        PDF_Translator
        SAT_Translator
        STEP_Translator
    End Enum

    Private ReadOnly m_type As TranslatorType
    Private ReadOnly m_application As Inventor.Application

    Public Property SourceFilename As String = ""
    Public Property PublishFilename As String = ""
    Public Property DWGini As String = ""
    Public Property DXFini As String = ""
    ''' <summary>The DWG version code of a model export: 23, 25, 27, 29, 31, 33 for AutoCAD 2000 to 2018.</summary>
    Public Property AutoCADVersion As String = "33"
    ''' <summary>"AP 203", "AP 214" or "AP 242".</summary>
    Public Property STEPType As String = "AP 242"
    ''' <summary>"ALL" prints every sheet; anything else the active sheet.</summary>
    Public Property PDFSheet_Range As String = ""
    ''' <summary>3D PDF visualisation quality, 1 (low) to 4 (very high).</summary>
    Public Property Quality As Integer = 4
    Public Property PDFVector_Resolution As Integer = 400
    Public Property AttachSTEPFile As Boolean
    Public Property ExportAnnotations As Boolean
    Public Property ExportWorkFeatures As Boolean
    Public Property Publish3d As Boolean
    Public Property PDFAll_Color_As_Black As Boolean
    Public Property PDFRemove_Line_Weights As Boolean
    Public Property ExportBodyNames As Boolean

    Public Sub New(ByVal type As TranslatorType, ByVal app As Inventor.Application)
        m_type = type
        m_application = app
    End Sub

    ''' <summary>The extension (no dot) of the file a translator writes.</summary>
    Public Shared Function FileExtension(ByVal type As TranslatorType) As String
        Select Case type
            Case TranslatorType.AUTODWF : Return "dwf"
            Case TranslatorType.AUTODWG, TranslatorType.AUTOMODELDWG : Return "dwg"
            Case TranslatorType.DXF2_Translator : Return "dxf"
            Case TranslatorType.SAT_Translator : Return "sat"
            Case TranslatorType.STEP_Translator : Return "stp"
            Case Else : Return "pdf"
        End Select
    End Function

    ''' <summary>The client id of Inventor's translator add-in for the type.</summary>
    Private Function AddInId() As String
        Select Case m_type
            Case TranslatorType.PDF3D_Translator : Return "{3EE52B28-D6E0-4EA4-8AA6-C2A266DEBB88}"
            Case TranslatorType.AUTODWF : Return "{0AC6FD95-2F4D-42CE-8BE0-8AEA580399E4}"
            Case TranslatorType.AUTODWG, TranslatorType.AUTOMODELDWG : Return "{C24E3AC2-122E-11D5-8E91-0010B541CD80}"
            Case TranslatorType.DXF2_Translator : Return "{C24E3AC4-122E-11D5-8E91-0010B541CD80}"
            Case TranslatorType.SAT_Translator : Return "{89162634-02B6-11D5-8E80-0010B541CD80}"
            Case TranslatorType.STEP_Translator : Return "{90AF7F40-0C01-11D5-8E83-0010B541CD80}"
            Case Else : Return "{0AC6FD96-2F4D-42CE-8BE0-8AEA580399E4}"
        End Select
    End Function

    ''' <summary>Puts this type's options in the translator's option map.</summary>
    Private Sub SetOptions(ByVal options As NameValueMap)
        Select Case m_type
            Case TranslatorType.PDF_Translator
                options.Value("All_Color_AS_Black") = If(PDFAll_Color_As_Black, 1, 0)
                options.Value("Remove_Line_Weights") = If(PDFRemove_Line_Weights, 1, 0)
                options.Value("Vector_Resolution") = PDFVector_Resolution
                options.Value("Sheet_Range") = If(PDFSheet_Range.ToUpper() = "ALL", PrintRangeEnum.kPrintAllSheets, PrintRangeEnum.kPrintCurrentSheet)
            Case TranslatorType.PDF3D_Translator
                options.Value("FileOutputLocation") = PublishFilename
                options.Value("VisualizationQuality") = Quality
                options.Value("ExportAnnotations") = If(ExportAnnotations, 1, 0)
                options.Value("ExportWorkFeatures") = If(ExportWorkFeatures, 1, 0)
                options.Value("GenerateAndAttachSTEPFile") = AttachSTEPFile
            Case TranslatorType.AUTODWF
                options.Value("Publish_3D_Models") = If(Publish3d, 1, 0)
                options.Value("Launch_Viewer") = 0
            Case TranslatorType.AUTODWG
                options.Value("Export_Acad_IniFile") = DWGini
            Case TranslatorType.DXF2_Translator
                options.Value("Export_Acad_IniFile") = DXFini
            Case TranslatorType.AUTOMODELDWG
                options.Value("DwgVersion") = CInt(AutoCADVersion)
                options.Value("Solid") = True
            Case TranslatorType.STEP_Translator
                ' Inventor's protocol codes: 2 = AP 203, 3 = AP 214, 5 = AP 242.
                options.Value("ApplicationProtocolType") = If(STEPType = "AP 203", 2, If(STEPType = "AP 214", 3, 5))
            Case TranslatorType.SAT_Translator
                options.Value("ExportBodyNames") = If(ExportBodyNames, 1, 0)
        End Select
    End Sub

    ''' <summary>
    ''' Writes the open document SourceFilename to PublishFilename through the type's translator
    ''' add-in, then, when attach is set, links (or embeds) the result in the document, replacing an
    ''' attached file of the same name, and with overwriteSimilar every attached file of the same
    ''' extension. False when any step fails.
    ''' </summary>
    Public Function Translate(ByVal attach As Boolean, ByVal embed As Boolean, ByVal overwriteSimilar As Boolean) As Boolean
        Try
            Dim doc As Document = m_application.Documents.ItemByName(SourceFilename)
            Dim addIn As TranslatorAddIn = CType(m_application.ApplicationAddIns.ItemById(AddInId()), TranslatorAddIn)
            If Not addIn.Activated Then addIn.Activate()
            Dim context As TranslationContext = m_application.TransientObjects.CreateTranslationContext()
            context.Type = IOMechanismEnum.kFileBrowseIOMechanism
            Dim options As NameValueMap = m_application.TransientObjects.CreateNameValueMap()
            If addIn.HasSaveCopyAsOptions(doc, context, options) Then SetOptions(options)
            Dim medium As DataMedium = m_application.TransientObjects.CreateDataMedium()
            medium.FileName = PublishFilename
            addIn.SaveCopyAs(doc, context, options, medium)
            If attach Then
                Dim attached As ReferencedOLEFileDescriptors = doc.ReferencedOLEFileDescriptors
                For i As Integer = attached.Count To 1 Step -1
                    Dim name As String = attached.Item(i).FullFileName
                    If String.Equals(IO.Path.GetFileName(name), IO.Path.GetFileName(PublishFilename), StringComparison.OrdinalIgnoreCase) OrElse
                       (overwriteSimilar AndAlso String.Equals(IO.Path.GetExtension(name), IO.Path.GetExtension(PublishFilename), StringComparison.OrdinalIgnoreCase)) Then
                        attached.Item(i).Delete()
                    End If
                Next
                attached.Add(PublishFilename, If(embed, OLEDocumentTypeEnum.kOLEDocumentEmbeddingObject, OLEDocumentTypeEnum.kOLEDocumentLinkObject))
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
