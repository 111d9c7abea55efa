' Places a grounded work point named COG at the center of mass of the active part or assembly, and
' keeps it there. The button runs ExecuteCommand, which checks the edit object and opens a
' transaction. It then updates the document and calls UpdateCoG, ending the transaction on success
' and aborting it on failure. UpdateCoG either moves an existing COG point or, when allowed,
' creates one. The before-save handler calls UpdateCoG without permission to create, so a document
' that already has the point gets it refreshed at each save.
Imports System.Windows.Forms
Imports Fenravia.InventorToolkit.Base
Imports Inventor
Imports Fenravia.Common

#Region " COG Workpoint Command Class "

Public Class COGWorkpointCommand
    Inherits CustomCommand

#Region " Sub New() "
    ''' <summary>
    ''' The button uses the shape-edit command type. Display name, internal name, description and
    ''' tooltip come from base class fields; only the icons are set here.
    ''' </summary>
    Public Sub New(ByVal cmdClientID As String,
                   ByVal appLevel As Integer,
                   ByVal inventorApp As Inventor.Application)
        cmdStdIcon = My.Resources.buttonCOGworkpointsmall
        cmdLargeIcon = My.Resources.buttonCOGworkpointlarge
        CreateButton(1, appLevel, inventorApp, cmdDisplayName, cmdInternalName, CommandTypesEnum.kShapeEditCmdType, cmdClientID, cmdDescription, cmdTooltip, cmdStdIcon, cmdLargeIcon, ButtonDisplayEnum.kAlwaysDisplayText, False)
    End Sub
#End Region

#Region " OnExecute() "
    Protected Overrides Sub ButtonDefinition_OnExecute(
        ByVal context As NameValueMap)

        ' When Level() allows the command, a run still flagged as in progress is stopped first, so
        ' the new run starts from a stopped state.
        If Level() Then
            If m_commandIsRunning Then StopCommand()
            ExecuteCommand()
        End If
    End Sub


#End Region

#Region " ExecuteCommand "

    Public Overrides Sub ExecuteCommand()
        ' The TypeOf check rejects edit objects that are not documents, such as an active
        ' sketch; only part and assembly documents get past.
        If (m_application.ActiveEditObject Is Nothing) OrElse (Not TypeOf m_application.ActiveEditObject Is Inventor.Document) OrElse (m_application.ActiveEditObject.DocumentType <> DocumentTypeEnum.kAssemblyDocumentObject And m_application.ActiveEditObject.DocumentType <> DocumentTypeEnum.kPartDocumentObject) Then
            MsgBox("Please open/activate an assembly document to run this command", MsgBoxStyle.Exclamation)
            Return
        End If
        Dim osDoc As Inventor.Document
        osDoc = m_application.ActiveEditObject
        Dim oTrans As Inventor.Transaction

        ' Each branch wraps the change in one transaction so the work point edit is a single undo
        ' step; Abort rolls back whatever UpdateCoG changed before it failed.
        If osDoc.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then
            Dim oAssemblyDoc As AssemblyDocument = osDoc
            oTrans = m_application.TransactionManager.StartTransaction(oAssemblyDoc, "COG Workpoint")
            ' The document is updated before UpdateCoG reads the mass properties, so the center of
            ' mass reflects current geometry.
            oAssemblyDoc.Update2(True)
            If UpdateCoG(oAssemblyDoc, True) Then

                oTrans.End()
            Else
                oTrans.Abort()
                MessageBox.Show("Unable to add/update COG Workpoint", "Inventor Tools", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                m_application.StatusBarText = "Unable to add/update COG Workpoint because of an error"
            End If
        ElseIf osDoc.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
            ' Same flow as the assembly branch.
            Dim oPartDoc As PartDocument = osDoc
            oTrans = m_application.TransactionManager.StartTransaction(oPartDoc, "COG Workpoint")
            oPartDoc.Update2(True)
            If UpdateCoG(oPartDoc, True) Then

                oTrans.End()
            Else
                oTrans.Abort()
                MessageBox.Show("Unable to add/update COG Workpoint", "Inventor Tools", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                m_application.StatusBarText = "Unable to add/update COG Workpoint because of an error"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns True after moving or creating the COG point. Returns False for documents that are
    ''' neither part nor assembly, when no COG point exists and addnew is False, or when any call
    ''' throws. Both document kinds expose WorkPoints and MassProperties through
    ''' ComponentDefinition, so the remaining code is shared.
    ''' </summary>
    Public Function UpdateCoG(ByVal oDoc As Document, ByVal addnew As Boolean) As Boolean

        Try
            Dim oComDef As ComponentDefinition
            If oDoc.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then
                oComDef = CType(oDoc, AssemblyDocument).ComponentDefinition
            ElseIf oDoc.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
                oComDef = CType(oDoc, PartDocument).ComponentDefinition
            Else
                Return False
            End If


            Dim oCOGPoint As Point
            Dim oCOGWP As WorkPoint
            oCOGWP = Nothing
            ' The center of mass is read once, before the search, and the same Point is used
            ' whether the work point is moved or created.
            oCOGPoint = oComDef.MassProperties.CenterOfMass
            Try
                Dim oWP As WorkPoint
                ' The first work point whose name equals COG is used; any later work point with
                ' the same name is left alone.
                For Each oWP In oComDef.WorkPoints
                    If oWP.Name = "COG" Then
                        oCOGWP = oWP
                        Exit For
                    End If
                Next

                If Not oCOGWP Is Nothing Then
                    'update center of gravity
                    If oDoc.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then
                        CType(oCOGWP.Definition, AssemblyWorkPointDef).Point = oCOGPoint
                    Else
                        CType(oCOGWP.Definition, FixedWorkPointDef).Point = oCOGPoint
                    End If


                Else
                    'add new center of gravity
                    If addnew Then
                        Try
                            oCOGWP = oComDef.WorkPoints.AddFixed(oCOGPoint)
                            ' Naming the new point COG is what lets later runs and the save
                            ' handler find and move it instead of adding another.
                            oCOGWP.Name = "COG"
                            oCOGWP.Grounded = True
                        Catch
                            Return False
                        End Try

                    Else : Return False
                    End If

                End If
                ' Update is reached only on success paths; every failure returns before it.
                oDoc.Update()
            Catch ex As Exception
                Return False
            End Try
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

#End Region
    Public Overrides Sub AppEvent_OnSaveDocument_Handler(DocumentObject As _Document, BeforeOrAfter As EventTimingEnum, Context As NameValueMap, ByRef HandlingCode As HandlingCodeEnum)
        Dim oAsm As AssemblyDocument
        Dim oPrt As PartDocument

        ' Only the before-save timing does any work, so the point is refreshed before the file is
        ' written. Because addnew is False, a document without a COG point is saved unchanged, and
        ' the Boolean result is ignored.
        If BeforeOrAfter = EventTimingEnum.kBefore Then
            If DocumentObject.DocumentType = DocumentTypeEnum.kAssemblyDocumentObject Then
                oAsm = DocumentObject
                Try
                    UpdateCoG(oAsm, False)
                Catch ex As Exception

                End Try

            ElseIf DocumentObject.DocumentType = DocumentTypeEnum.kPartDocumentObject Then
                oPrt = DocumentObject
                UpdateCoG(oPrt, False)

            End If
        End If
        ' Reporting the event as not handled lets the save go ahead normally.
        HandlingCode = HandlingCodeEnum.kEventNotHandled
    End Sub
End Class

#End Region
