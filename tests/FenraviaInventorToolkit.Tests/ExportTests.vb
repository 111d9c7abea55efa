Imports System.IO
Imports System.Windows.Forms
Imports Inventor
Imports Microsoft.Win32

''' <summary>Export (004): the eight automatic exports, their options, export on save, save as image.</summary>
Public Class ExportTests

    Private Const RegRoot As String = "Software\Fenravia\InventorToolkit\"
    Private Shared ReadOnly IniFile As String = Path.Combine(Path.GetTempPath(), "fenravia-tests", "acad.ini")

    ''' <summary>A host with no export settings stored but the given ones (the registry outlives a test).</summary>
    Private Shared Function NewHost(ParamArray settings As String()) As Host
        For Each key In {"PDF3D_Translator", "AUTODWF", "AUTODWG", "DXF2_Translator", "AUTOMODELDWG", "PDF_Translator", "SAT_Translator", "STEP_Translator", "SaveAsImage"}
            Registry.CurrentUser.DeleteSubKeyTree(RegRoot & key, False)
        Next
        For i = 0 To settings.Length - 1 Step 3
            Registry.CurrentUser.CreateSubKey(RegRoot & settings(i)).SetValue(settings(i + 1), settings(i + 2))
        Next
        Return New Host()
    End Function

    Private Shared Function NewDocument(host As Host, kind As String, name As String) As Document
        Dim type = If(kind = "ipt", DocumentTypeEnum.kPartDocumentObject, If(kind = "iam", DocumentTypeEnum.kAssemblyDocumentObject, DocumentTypeEnum.kDrawingDocumentObject))
        Dim doc As Document = host.App.Documents.Add(type)
        If TypeOf doc Is DrawingDocument Then
            CType(doc, DrawingDocument).Sheets.Add()
            CType(doc, DrawingDocument).Sheets.Add()
        End If
        doc.PropertySets.Item("Design Tracking Properties").Item("Part Number").Value = "P-100"
        doc.PropertySets.Item("Inventor Summary Information").Item("Revision Number").Value = "B"
        doc.SaveAs(Path.Combine(host.Folder, name & "." & kind), False)
        Return doc
    End Function

    ''' <summary>The user opens the toolkit settings, clicks an export's Configure button on the Export panel, sets its options form and clicks OK on both.</summary>
    Private Shared Sub Configure(host As Host, button As String, fill As Action(Of Form))
        host.Answer(Sub(settings)
                        Dim panel = Host.FindControls(Of UserControl)(settings).First(Function(c) c.GetType().Name = "ExportOptionsSub")
                        Host.FindControls(Of TabControl)(settings)(0).SelectedTab = CType(panel.Parent, TabPage)
                        Host.FindControl(Of Button)(panel, button).PerformClick()
                        Host.ClickButton(settings, "OK")
                    End Sub)
        host.Answer(Sub(f)
                        fill(f)
                        Host.ClickButton(f, "OK")
                    End Sub)
        host.Click("SettingsCommand")
    End Sub

    ''' <summary>Each export: its option set in its options form reaches its translator; the file lands beside the source under the same name and its own extension.</summary>
    <Theory>
    <InlineData("AutoPDFCommand", "ButtonOptionsDWF", "idw", "CheckBoxAllColorsAsBlack", "", "pdf", "All_Color_AS_Black=1|Sheet: Sheet:1|Sheet: Sheet:2")>
    <InlineData("Auto3DPDFCommand", "ButtonOptions3DPDF", "ipt", "CheckBoxExportAnnotations", "", "pdf", "ExportAnnotations=1")>
    <InlineData("AutoDWFCommand", "ButtonDWF", "idw", "CheckBoxPublish3D", "", "dwf", "Publish_3D_Models=1")>
    <InlineData("AutoDWGCommand", "ButtonOptionsDWG", "idw", "", "", "dwg", "Export_Acad_IniFile={ini}")>
    <InlineData("AutoDXFCommand", "ButtonOptionsDXF", "idw", "", "", "dxf", "Export_Acad_IniFile={ini}")>
    <InlineData("AutoModelDWGCommand", "ButtonOptions3DDWG", "iam", "ComboBoxAutoCADVersion", "2013", "dwg", "DwgVersion=31")>
    <InlineData("AutoStepCommand", "ButtonOptionsSTEP", "iam", "ComboBoxSTEPType", "AP 214", "stp", "ApplicationProtocolType=3")>
    <InlineData("AutoSatCommand", "ButtonOptionsSAT", "ipt", "CheckBoxExportBodyNames", "", "sat", "ExportBodyNames=1")>
    Public Sub EachExportWritesItsFileWithTheOptionsSetInItsForm(command As String, button As String, kind As String, control As String, value As String, ext As String, expected As String)
        Directory.CreateDirectory(Path.GetDirectoryName(IniFile))
        IO.File.WriteAllText(IniFile, "[acad]")
        Using host = NewHost("AUTODWG", "SpecifiedIniFile", IniFile, "DXF2_Translator", "SpecifiedIniFile", IniFile)
            Dim doc = NewDocument(host, kind, "Bracket")
            Configure(host, button, Sub(f)
                                        If control = "" Then Return
                                        Dim c = Host.FindControl(Of Control)(f, control)
                                        If TypeOf c Is CheckBox Then CType(c, CheckBox).Checked = True Else CType(c, ComboBox).SelectedItem = value
                                    End Sub)
            host.Click(command)

            Dim output = Path.Combine(host.Folder, "Bracket." & ext)
            Assert.EndsWith("Complete.", host.App.StatusBarText)
            Dim lines = IO.File.ReadAllLines(output)
            Assert.Contains("Document: " & doc.FullFileName, lines)
            For Each line In expected.Replace("{ini}", IniFile).Split("|"c)
                Assert.Contains(line, lines)
            Next
        End Using
    End Sub

    ''' <summary>Fixed folder (not there yet: the export creates it) and a name built from iProperty tags, set in the form: kept in the registry and used.</summary>
    <Fact>
    Public Sub ExportsToTheFixedFolderUnderTheNameBuiltFromiProperties()
        Using host = NewHost()
            NewDocument(host, "idw", "Bracket")
            Dim outFolder = Path.Combine(host.Folder, "out")
            Configure(host, "ButtonOptionsDWF", Sub(f)
                                                    Host.FindControl(Of RadioButton)(f, "RadioButtonFixedFolder").Checked = True
                                                    Host.FindControl(Of TextBox)(f, "txtFixedFolder").Text = outFolder
                                                    Host.FindControl(Of RadioButton)(f, "RadioButtonFileNameBuildFromiProperties").Checked = True
                                                    Host.FindControl(Of TextBox)(f, "TextBoxFileNameBuildFromProperties").Text = "<Part Number>_Rev<Revision Number>"
                                                End Sub)
            host.Click("AutoPDFCommand")

            Assert.True(IO.File.Exists(Path.Combine(outFolder, "P-100_RevB.pdf")))
            Dim key = Registry.CurrentUser.OpenSubKey(RegRoot & "PDF_Translator")
            Assert.Equal(outFolder, key.GetValue("FixedFolder"))
            Assert.Equal("<Part Number>_Rev<Revision Number>", key.GetValue("FileNameBuildFromiPropertiesValue"))
        End Using
    End Sub

    ''' <summary>Mirror folder: the source's place under the project workspace, rebuilt under the mirror root; name with the revision.</summary>
    <Fact>
    Public Sub ExportsIntoTheMirroredFolderWithTheRevision()
        Dim mirror = Path.Combine(Path.GetTempPath(), "fenravia-tests", "mirror-" & Guid.NewGuid().ToString("N"))
        Using host = NewHost("AUTODWF", "SameFolderAsFile", "False", "AUTODWF", "MirrorFolder", mirror,
                             "AUTODWF", "FileNameIdentical", "False", "AUTODWF", "FileNameRevision", "True")
            host.App.DesignProjectManager.ActiveDesignProject.WorkspacePath = host.Folder
            Dim doc = NewDocument(host, "ipt", "Bracket")
            doc.SaveAs(Path.Combine(host.Folder, "Parts", "Bracket.ipt"), False)
            host.Click("AutoDWFCommand")

            Assert.True(IO.File.Exists(Path.Combine(mirror, "Parts", "Bracket-B.dwf")))
        End Using
        Directory.Delete(mirror, True)
    End Sub

    ''' <summary>Mirror folder but no workspace in the project: the user is told, and the export ends there.</summary>
    <Fact>
    Public Sub AMirrorFolderWithoutAWorkspaceEndsAfterItsMessage()
        Using host = NewHost("AUTOMODELDWG", "SameFolderAsFile", "False", "AUTOMODELDWG", "MirrorFolder", Path.Combine(Path.GetTempPath(), "fenravia-tests", "mirror-none"))
            host.App.DesignProjectManager.ActiveDesignProject.WorkspacePath = ""
            NewDocument(host, "iam", "Frame")
            host.Answer("OK")
            host.Click("AutoModelDWGCommand")

            Assert.Equal({"There is currently no workspace location defined in the active Inventor project file. This must be corrected before proceeding - exiting now..."}, host.Messages)
            Assert.Empty(Directory.GetFiles(host.Folder, "*.dwg"))
        End Using
    End Sub

    ''' <summary>A mirror folder browsed for outside the workspace and the content center is taken: beside the workspace with a name that begins as the workspace's, or with no content center path in the project.</summary>
    <Theory>
    <InlineData("Work-Exports", "Content")>
    <InlineData("Exports", "")>
    Public Sub ABrowsedMirrorFolderOutsideTheWorkspaceIsTaken(folder As String, contentCenter As String)
        Using host = NewHost("AUTODWF", "SameFolderAsFile", "False", "AUTODWF", "MirrorFolder", Path.Combine(Path.GetTempPath(), "fenravia-tests", "mirror-old"))
            Dim project = host.App.DesignProjectManager.ActiveDesignProject
            project.WorkspacePath = Directory.CreateDirectory(Path.Combine(host.Folder, "Work")).FullName
            project.ContentCenterPath = If(contentCenter = "", "", Path.Combine(host.Folder, contentCenter))
            Dim mirror = Directory.CreateDirectory(Path.Combine(host.Folder, folder)).FullName
            Configure(host, "ButtonDWF", Sub(f)
                                             host.Answer(Sub(browser)
                                                             Dim tree = Host.FindControls(Of TreeView)(browser)(0)
                                                             ' the user picks the folder: Mono's browser holds it in its dialog
                                                             CType(tree.GetType().GetField("parentDialog", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(tree), FolderBrowserDialog).SelectedPath = mirror
                                                             Host.ClickButton(browser, "OK")
                                                         End Sub)
                                             host.Answer("OK")   ' the refusal, should it come
                                             Host.FindControl(Of Button)(f, "ButtonMirrorFolderBrowse").PerformClick()
                                         End Sub)

            Assert.Equal(mirror, Registry.CurrentUser.OpenSubKey(RegRoot & "AUTODWF").GetValue("MirrorFolder"))
        End Using
    End Sub

    ''' <summary>Browsing for the ini file opens the file browser while a saved part is edited in place in an unsaved assembly, and with no document open; cancelling it keeps the ini file chosen before.</summary>
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub CancellingTheIniBrowseKeepsTheChosenIniFile(partInPlace As Boolean)
        Directory.CreateDirectory(Path.GetDirectoryName(IniFile))
        IO.File.WriteAllText(IniFile, "[acad]")
        Using host = NewHost("AUTODWG", "SpecifiedIniFile", IniFile)
            If partInPlace Then
                Dim part = NewDocument(host, "ipt", "Plate")
                Dim asm As AssemblyDocument = host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject)
                asm.ComponentDefinition.Occurrences.Add(part.FullFileName, host.App.TransientGeometry.CreateMatrix()).Edit()
            End If
            Dim fault As Exception = Nothing
            Configure(host, "ButtonOptionsDWG", Sub(f)
                                                    host.Answer("Cancel")
                                                    Try
                                                        Host.FindControl(Of Button)(f, "ButtonBrowseForDWGIniFile").PerformClick()
                                                    Catch ex As Exception
                                                        fault = ex
                                                    End Try
                                                End Sub)

            Assert.Null(fault)
            Assert.Equal(IniFile, Registry.CurrentUser.OpenSubKey(RegRoot & "AUTODWG").GetValue("SpecifiedIniFile"))
        End Using
    End Sub

    ''' <summary>Saving exports the saved document (not the active one), for DWG drawings by the DWG flag, before the save when attaching, replacing the earlier attachment.</summary>
    <Fact>
    Public Sub SavingADocumentOfAnIncludedTypeExportsAndAttachesIt()
        Using host = NewHost("PDF_Translator", "Include .dwg", "True", "PDF_Translator", "AttachToInventorFile", "True")
            Dim idw = NewDocument(host, "idw", "Plate")
            Dim dwg = NewDocument(host, "dwg", "Frame")
            NewDocument(host, "ipt", "Active")
            Assert.False(IO.File.Exists(Path.Combine(host.Folder, "Plate.pdf")))

            dwg.Save()
            dwg.Save()
            Assert.True(IO.File.Exists(Path.Combine(host.Folder, "Frame.pdf")))
            Assert.Equal(1, dwg.ReferencedOLEFileDescriptors.Count)
            Assert.Equal("Frame.pdf", dwg.ReferencedOLEFileDescriptors.Item(1).DisplayName)
            idw.Save()
            Assert.False(IO.File.Exists(Path.Combine(host.Folder, "Plate.pdf")))
        End Using
    End Sub

    ''' <summary>The options form refuses an invalid character in the name pattern: the user is told and it is dropped.</summary>
    <Fact>
    Public Sub TheFormRefusesAnInvalidCharacterInTheNamePattern()
        Using host = NewHost()
            Configure(host, "ButtonOptionsSAT", Sub(f)
                                                    host.Answer("OK")
                                                    Host.FindControl(Of RadioButton)(f, "RadioButtonFileNameBuildFromiProperties").Checked = True
                                                    Host.FindControl(Of TextBox)(f, "TextBoxFileNameBuildFromProperties").Text = "<Part Number>?"
                                                End Sub)

            Assert.Contains("Invalid character(s)......", host.Messages)
            Assert.Equal("<Part Number>", Registry.CurrentUser.OpenSubKey(RegRoot & "SAT_Translator").GetValue("FileNameBuildFromiPropertiesValue"))
        End Using
    End Sub

    ''' <summary>No name pattern stored yet: choosing to build the name shows the red prompt, and OK is refused until it is replaced.</summary>
    <Fact>
    Public Sub AnEmptyNamePatternGivesTheRedPrompt()
        Using host = NewHost()
            Dim prompt As String = Nothing, colour As System.Drawing.Color
            Configure(host, "ButtonOptionsSTEP", Sub(f)
                                                     Host.FindControl(Of RadioButton)(f, "RadioButtonFileNameBuildFromiProperties").Checked = True
                                                     Dim box = Host.FindControl(Of TextBox)(f, "TextBoxFileNameBuildFromProperties")
                                                     prompt = box.Text : colour = box.ForeColor
                                                     host.Answer(Sub(m)
                                                                     Host.ClickButton(m, "OK")
                                                                     f.BeginInvoke(Sub() Host.ClickButton(f, "Cancel"))
                                                                 End Sub)
                                                 End Sub)

            Assert.Equal("Please enter text to build file name...", prompt)
            Assert.Equal(System.Drawing.Color.DarkRed, colour)
            Assert.Contains("Please correct the entries in red before continuing...", host.Messages)
        End Using
    End Sub

    ''' <summary>Save as image: the form saves the active view at the asked size and keeps the choices.</summary>
    <Fact>
    Public Sub SaveAsImageSavesTheViewToTheNamedFile()
        Using host = NewHost()
            NewDocument(host, "ipt", "Bracket")
            host.Click("SaveAsImageCommand")
            Dim form = System.Windows.Forms.Application.OpenForms.Cast(Of Form)().Single(Function(f) f.GetType().Name = "SaveAsImageForm")
            Dim image = Path.Combine(host.Folder, "view.png")
            Host.FindControl(Of TextBox)(form, "TextBoxFileName").Text = image
            Host.FindControl(Of NumericUpDown)(form, "NumericUpDownWidth").Value = 320
            Host.FindControl(Of NumericUpDown)(form, "NumericUpDownHeight").Value = 200
            Host.ClickButton(form, "Save")
            form.Close()

            Using bmp As New System.Drawing.Bitmap(image)
                Assert.Equal(New System.Drawing.Size(320, 200), bmp.Size)
            End Using
            Assert.Equal(image, Registry.CurrentUser.OpenSubKey(RegRoot & "SaveAsImage").GetValue("FileName"))
        End Using
    End Sub

End Class
