''' <summary>
''' A change to a document that runs through Inventor's change processor, so it is undone as one
''' step. The command creates one and hands it to CustomCommand.ExecuteChangeRequest.
''' </summary>
Public MustInherit Class ChangeRequest

    Protected m_clientId As String

    Public Sub New(ByVal clsID As String)
        m_clientId = clsID
    End Sub

    ''' <summary>Does the change; called by the change processor inside its transaction.</summary>
    Public Overridable Sub OnExecute(ByVal cmdDocument As Document, ByVal context As NameValueMap, ByVal succeeded As Boolean)
    End Sub

End Class
