' Checks Pack and Go end to end: two parts are saved in different folders below the workspace and
' referenced by an assembly, the command's dialog is answered with hierarchy and email ticked,
' then the zip's entries, the shown mail and the stored setting are asserted.
Imports System.IO
Imports System.Windows.Forms
Imports ICSharpCode.SharpZipLib.Zip
Imports Inventor

''' <summary>Pack and Go (009): zips a document and every file it references, keeping the folders below the workspace.</summary>
Public Class PackAndGoTests

    <Fact>
    Public Sub PacksTheAssemblyWithItsFoldersAndAttachesTheZipToAnEmail()
        Using host As New Host()
            ' With the workspace as root, entry paths stay relative to it: Bracket keeps its Parts
            ' folder, while Pin sits at the top.
            host.App.FileLocations.Workspace = host.Folder
            Dim bracket As PartDocument = host.App.Documents.Add(DocumentTypeEnum.kPartDocumentObject)
            Dim bracketFile = Path.Combine(host.Folder, "Parts", "Bracket.ipt")
            bracket.SaveAs(bracketFile, False)
            Dim pin As PartDocument = host.App.Documents.Add(DocumentTypeEnum.kPartDocumentObject)
            Dim pinFile = Path.Combine(host.Folder, "Pin.ipt")
            pin.SaveAs(pinFile, False)
            Dim asm As AssemblyDocument = host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject)
            asm.ComponentDefinition.Occurrences.Add(bracketFile, Nothing)
            asm.ComponentDefinition.Occurrences.Add(pinFile, Nothing)
            Dim asmFile = Path.Combine(host.Folder, "Asm", "Frame.iam")
            asm.SaveAs(asmFile, False)

            ' Queued before the click; Host's watcher runs it on the dialog once that opens
            ' modally.
            host.Answer(Sub(f)
                            CType(f.Controls.Find("ChkHierarchy", True)(0), CheckBox).Checked = True
                            CType(f.Controls.Find("ChkemailPacknGo", True)(0), CheckBox).Checked = True
                            Host.ClickButton(f, "OK")
                        End Sub)
            ' Cleared so that Assert.Single counts only the mail from this click.
            Microsoft.Office.Interop.Outlook.Application.Displayed.Clear()
            host.Click("PackAndGoCommand")

            ' The zip is expected beside the assembly: Asm/Frame.iam gives Asm/Frame.zip.
            Dim zipFile = Path.ChangeExtension(asmFile, ".zip")
            Using zip As New ZipFile(zipFile)
                Dim names = zip.Cast(Of ZipEntry)().Select(Function(e) e.Name).OrderBy(Function(n) n).ToArray()
                Assert.Equal({"Asm/Frame.iam", "Parts/Bracket.ipt", "Pin.ipt"}, names)
            End Using
            Dim mail = Assert.Single(Microsoft.Office.Interop.Outlook.Application.Displayed)
            Assert.Equal({zipFile}, mail.Attachments.ToArray())
            Assert.Equal("True", CStr(Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Fenravia\InventorToolkit\PackAndGo").GetValue("Hierarchy")))
        End Using
    End Sub

End Class
