Partial Public Class PackAndGoCommand

    Private Const regSection As String = "PackAndGo"
    Private Const hierarchyRegKey As String = "Hierarchy"
    Private Const includeRegKey As String = "IncludeFiles"
    Private Const emailRegKey As String = "Email"
    Private Const addStylesRegKey As String = "AddStyles"

    ''' <summary>The document being packed, its zip's name, and the dialog of this run.</summary>
    Private oDOc As Inventor.Document
    Private zipName As String
    Private frmpackandGo As PackandGoForm

End Class

Partial Public Class PackandGoForm

    ''' <summary>The command that opened the dialog: OK packs through it, Help shows its help.</summary>
    Private callingcommand As PackAndGoCommand

End Class
