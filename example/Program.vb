Imports System.Windows.Forms
Imports Inventor

''' <summary>
''' A short host: starts the Inventor stand-in, activates the toolkit, opens the document given
''' (or makes a part with two sketches), clicks one command's button and lets its forms run.
''' usage: Fenravia.InventorToolkit.Example.exe [CommandClass] [document]
''' </summary>
Module Program

    Function Main(args As String()) As Integer
        Dim commandClass As String = If(args.Length > 0, args(0), "SketchVisibilityOffCommand")
        Dim app As New Inventor.Application()
        Dim addIn As New Fenravia.InventorToolkit.StandardAddInServer()
        addIn.Activate(New ApplicationAddInSite(app), True)

        Dim doc As Document
        If args.Length > 1 Then
            doc = app.Documents.Open(args(1), True)
        Else
            Dim part As PartDocument = app.Documents.Add(DocumentTypeEnum.kPartDocumentObject)
            part.ComponentDefinition.Sketches.Add(Nothing)
            part.ComponentDefinition.Sketches.Add(Nothing)
            doc = part
        End If
        Console.WriteLine("Document: " & doc.DisplayName)

        Dim button As ButtonDefinition = Nothing
        For Each def As ControlDefinition In app.CommandManager.ControlDefinitions
            If def.InternalName.EndsWith("." & commandClass) Then button = CType(def, ButtonDefinition)
        Next
        If button Is Nothing Then
            Console.WriteLine("No such command: " & commandClass)
            For Each def As ControlDefinition In app.CommandManager.ControlDefinitions
                Console.WriteLine("  " & def.InternalName.Substring(def.InternalName.LastIndexOf("."c) + 1))
            Next
            Return 1
        End If

        Console.WriteLine("Executing: " & button.DisplayName)
        button.Execute()
        ' Modeless forms the command opened keep running until the user closes them.
        If System.Windows.Forms.Application.OpenForms.Count > 0 Then
            System.Windows.Forms.Application.Run(System.Windows.Forms.Application.OpenForms(0))
        End If
        If TypeOf doc Is PartDocument Then
            For Each s As PlanarSketch In CType(doc, PartDocument).ComponentDefinition.Sketches
                Console.WriteLine(s.Name & " visible: " & s.Visible)
            Next
        End If
        Console.WriteLine("Status: " & app.StatusBarText)
        addIn.Deactivate()
        Return 0
    End Function

End Module
