' Wraps a batch of assembly edits and provides two small view helpers. PerformanceStartAsm locks
' out user input, optionally stops screen redraws, and opens a global transaction on the document.
' PerformanceFinishAsm ends that transaction and restores both settings. Callers must pair the two
' calls and pass the same FastUpdating value to each.
Imports Inventor

Partial Module CreateUpdateCentral
    Public Function PerformanceStartAsm(ByVal InvApp As Inventor.Application, ByRef oDoc As Inventor.AssemblyDocument, ByVal TransName As String, ByVal FastUpdating As Boolean) As Inventor.Transaction

        InvApp.UserInterfaceManager.UserInteractionDisabled = True
        If FastUpdating = True Then
            InvApp.ScreenUpdating = False
        End If
        Return InvApp.TransactionManager.StartGlobalTransaction(oDoc, TransName)
    End Function

    Public Sub PerformanceFinishAsm(ByVal InvApp As Inventor.Application, ByRef oDoc As Inventor.AssemblyDocument, ByRef oTrans As Inventor.Transaction, ByVal FastUpdating As Boolean)
        oTrans.End()
        InvApp.UserInterfaceManager.UserInteractionDisabled = False
        If FastUpdating = True Then
            InvApp.ScreenUpdating = True
            ' Once redraws are re-enabled, the application window is hidden and shown again.
            InvApp.Visible = False
            InvApp.Visible = True
        End If
    End Sub

    Public Sub ApplyFitToScreen(ByVal m_InventorApplication As Inventor.Application)
        With m_InventorApplication.ActiveView.Camera
            .Fit()
            ' The fitted camera is applied at once, with no animated zoom.
            .ApplyWithoutTransition()
        End With
    End Sub

    Public Function CreateWIPVR(ByVal oViewReps As Inventor.DesignViewRepresentations, ByVal oMgr As Inventor.RepresentationsManager, ByVal WIPVRName As String) As Inventor.DesignViewRepresentation
        'Attempts to activate the named view rep, if not present, it returns an error and creates a new one
        Try
            oViewReps.Item(WIPVRName).Activate()
            CreateWIPVR = oMgr.ActiveDesignViewRepresentation
        Catch
            oMgr.DesignViewRepresentations.Item("Master").Activate()
            ' Master is activated first, so that rep is active when the new one is added. The new
            ' rep is then emptied with HideAll and locked.
            CreateWIPVR = oViewReps.Add(WIPVRName, False)
            CreateWIPVR.HideAll()
            CreateWIPVR.Locked =True
        End Try
    End Function

End Module
