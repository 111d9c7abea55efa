Imports Inventor
Imports Fenravia.InventorToolkit.Base

Partial Public Class HideLayerSelectionCommand

    Private Const chgreqName As String = "FenraviaHideLayerSelection"

    ''' <summary>The objects whose layers the request turns off.</summary>
    Private m_Selected As List(Of Object)

End Class

''' <summary>Turns off the layer of each selected object, as one undoable change.</summary>
Public Class HideLayerSelectionRequest
    Inherits ChangeRequest

    Private ReadOnly m_application As Inventor.Application
    Private ReadOnly m_Selected As List(Of Object)

    Public Sub New(ByVal invApplication As Inventor.Application, ByVal selected As List(Of Object), ByVal clsID As String)
        MyBase.New(clsID)
        m_application = invApplication
        m_Selected = selected
    End Sub

    Public Overrides Sub OnExecute(ByVal cmdDocument As Inventor.Document, ByVal context As Inventor.NameValueMap, ByVal succeeded As Boolean)
        For Each obj As Object In m_Selected
            Try
                obj.Layer.Visible = False
            Catch
                ' An object without a layer is left as it is.
            End Try
        Next
    End Sub

End Class
