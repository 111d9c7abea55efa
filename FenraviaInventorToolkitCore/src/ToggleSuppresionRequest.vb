' A change request that toggles suppression of one top-level assembly occurrence in each custom
' level of detail representation of the document. OnExecute reads the occurrence's current
' suppressed state to decide the direction. It then activates each custom representation in turn,
' applies the change to the occurrence with the same name and saves. At the end it re-activates
' the representation that was active at the start.
Imports Fenravia.InventorToolkit.Base

Friend Class ToggleSuppresionRequest
    Inherits ChangeRequest

    Private ReadOnly m_application As Inventor.Application
    ''' <summary>
    ''' This is the occurrence whose suppression is toggled; its state in the representation active
    ''' at the start decides whether every representation suppresses or unsuppresses it.
    ''' </summary>
    Private ReadOnly m_occurrence As Inventor.ComponentOccurrence

    Public Sub New(invApplication As Inventor.Application, occurrence As Inventor.ComponentOccurrence, clsID As String)
        MyBase.New(clsID)
        m_application = invApplication
        m_occurrence = occurrence
    End Sub

    Public Overrides Sub OnExecute(cmdDocument As Inventor.Document, context As Inventor.NameValueMap, succeeded As Boolean)
        Try
            Dim oCompOcc As Inventor.ComponentOccurrence = m_occurrence
            Dim oAsmDoc As Inventor.AssemblyDocument = CType(cmdDocument, Inventor.AssemblyDocument)
            Dim oCompDef As Inventor.ComponentDefinition = CType(oAsmDoc.ComponentDefinition, Inventor.ComponentDefinition)

            ' Occurrences nested in a subassembly have a parent occurrence and are refused.
            If Not (oCompOcc.ParentOccurrence Is Nothing) Then
                MsgBox("This command is only available for top level components", MsgBoxStyle.Information, "Suppress in All Level of Detail")
                Exit Sub
            End If

            Dim bSuppress As Boolean
            If oCompOcc.Suppressed Then
                bSuppress = False
            Else
                bSuppress = True
            End If

            Dim oLODRepSetMan As Inventor.LevelOfDetailRepresentations = oCompDef.RepresentationsManager.LevelOfDetailRepresentations
            ' Holds the representation that was active when the command started, found by the
            ' document's level of detail name, so it can be re-activated at the end.
            Dim oMasterLODRep As Inventor.LevelOfDetailRepresentation = oLODRepSetMan.Item(oAsmDoc.LevelOfDetailName)
            Dim oCurLODRep As Inventor.LevelOfDetailRepresentation = oLODRepSetMan.Item(oAsmDoc.LevelOfDetailName)

            For Each oCurLODRep In oLODRepSetMan
                Try
                    If oCurLODRep.LevelOfDetail = Inventor.LevelOfDetailEnum.kCustomLevelOfDetail Then

                        oCurLODRep.Activate(True)

                        For Each oOcc As Inventor.ComponentOccurrence In oCompDef.Occurrences
                            ' After activation, the occurrence is found again by Name among that
                            ' representation's occurrences rather than through m_occurrence.
                            If oOcc.Name = oCompOcc.Name Then
                                If bSuppress = True Then
                                    oOcc.Suppress(False)
                                Else
                                    oOcc.Unsuppress()
                                End If
                            End If
                        Next
                    End If
                    ' The save runs for every representation, custom or not. Any failure here or
                    ' during activation is ignored, and the loop moves on to the next one.
                    oAsmDoc.Save()
                Catch ex3 As Exception

                End Try

            Next

            oMasterLODRep.Activate(True)

        Catch ex2 As Exception
            MsgBox("Suppression could not be toggled in all levels of detail: " & ex2.Message, MsgBoxStyle.Critical, "Suppress in All Level of Detail")
        End Try
    End Sub

End Class
