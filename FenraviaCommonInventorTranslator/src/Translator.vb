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

End Class
