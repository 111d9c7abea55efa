/*
 * Tests the iLogic factory commands through Host, which supplies the application, a working
 * folder, command clicks by name, queued answers and the list of messages shown. Each test builds
 * documents in the host's folder, flags a saved part and then a saved assembly as factories with
 * the flag command while each is active, and saves them. It then queues "OK" and runs the generate
 * command, checking the files written, the occurrences swapped and the document left active. The
 * assembly attribute makes these tests run one at a time.
 */
using System.IO;
using Fenravia.InventorToolkit.Tests;
using Inventor;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

/// <summary>iLogic factory commands (007): Flag marks a saved part or assembly, Generate replaces factory occurrences by members.</summary>
public class ILogicFactoryTests
{
    /// <summary>
    /// Creates a part with a key user parameter Width in millimetres, saves it as name.ipt in the
    /// host's folder and returns that path; the part is left active for a following flag click.
    /// </summary>
    private static string SavedFactoryPart(Host host, string name, double width)
    {
        var part = (PartDocument)host.App.Documents.Add(DocumentTypeEnum.kPartDocumentObject);
        var param = part.ComponentDefinition.Parameters.UserParameters.AddByValue("Width", width, "mm");
        param.IsKey = true;
        string file = Path.Combine(host.Folder, name + ".ipt");
        part.SaveAs(file, false);
        return file;
    }

    [Fact]
    public void FlagThenGenerateReplacesFactoryOccurrencesWithMembersAndOpensTheNewAssembly()
    {
        using (var host = new Host())
        {
            string plate = SavedFactoryPart(host, "Plate", 40);
            host.Click("FlagiLogicPartCommand");          // the part is active
            host.App.Documents.ItemByName(plate).Save();

            // A subassembly holding the factory part, so that the test can check that generation
            // also replaces occurrences one level down (see the check on subMember below).
            var sub = (AssemblyDocument)host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject);
            sub.ComponentDefinition.Occurrences.Add(plate, null);
            string subFile = Path.Combine(host.Folder, "Sub.iam");
            sub.SaveAs(subFile, false);

            // Two occurrences of the factory plus the subassembly; its Part Number "Frame-A"
            // differs from the file name "Frame", so the generated assembly is expected as a new
            // file, Frame-A.iam.
            var top = (AssemblyDocument)host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject);
            top.ComponentDefinition.Occurrences.Add(plate, null);
            top.ComponentDefinition.Occurrences.Add(plate, null);
            top.ComponentDefinition.Occurrences.Add(subFile, null);
            top.PropertySets["Design Tracking Properties"]["Part Number"].Value = "Frame-A";
            top.SaveAs(Path.Combine(host.Folder, "Frame.iam"), false);
            host.Click("FlagiLogicPartCommand");
            top.Save();

            // Queued before the click for the message the generate command shows, whose text is
            // checked below.
            host.Answer("OK");
            host.Click("GenerateiLogicPartsCommand");

            // With Width 40, the member for factory "Plate" is expected as Plate_40.ipt.
            string member = Path.Combine(host.Folder, "Plate_40.ipt");
            Assert.True(System.IO.File.Exists(member));
            Assert.Contains("Generated iLogic Factory members", host.Messages);
            var generated = (AssemblyDocument)host.App.ActiveDocument;
            Assert.Equal(Path.Combine(host.Folder, "Frame-A.iam"), generated.FullFileName);
            // Occurrences are indexed from 1, so these are the two plate occurrences added first.
            Assert.Equal(member, generated.ComponentDefinition.Occurrences[1].ReferencedFileName);
            Assert.Equal(member, generated.ComponentDefinition.Occurrences[2].ReferencedFileName);
            var subMember = (AssemblyDocument)host.App.Documents.ItemByName(subFile);
            Assert.Equal(member, subMember.ComponentDefinition.Occurrences[1].ReferencedFileName);
            // The member is no factory; the factory on disk keeps its own references.
            var memberDoc = host.App.Documents.Open(member, false);
            Assert.False(new ILogicFactory(memberDoc, host.App).IsIlogicFactory);
        }
    }

    /// <summary>
    /// Here the Part Number matches the file name "Frame", so no new assembly is expected: the same
    /// open document stays active and its own occurrence is replaced.
    /// </summary>
    [Fact]
    public void GenerateOnAFactoryWhosePartNumberIsItsFileNameKeepsItOpenWithItsOccurrencesReplaced()
    {
        using (var host = new Host())
        {
            string plate = SavedFactoryPart(host, "Plate", 40);
            host.Click("FlagiLogicPartCommand");
            host.App.Documents.ItemByName(plate).Save();

            var top = (AssemblyDocument)host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject);
            top.ComponentDefinition.Occurrences.Add(plate, null);
            top.PropertySets["Design Tracking Properties"]["Part Number"].Value = "Frame";
            top.SaveAs(Path.Combine(host.Folder, "Frame.iam"), false);
            host.Click("FlagiLogicPartCommand");
            top.Save();

            host.Answer("OK");
            host.Click("GenerateiLogicPartsCommand");

            Assert.Contains("Generated iLogic Factory members", host.Messages);
            Assert.Same(top, host.App.ActiveDocument);
            Assert.Same(top, host.App.Documents.ItemByName(top.FullFileName));
            Assert.Equal(Path.Combine(host.Folder, "Plate_40.ipt"), top.ComponentDefinition.Occurrences[1].ReferencedFileName);
        }
    }

    /// <summary>
    /// The part is never saved, so flagging it is refused and the part stays unflagged; generating
    /// from a part is refused because it needs an assembly.
    /// </summary>
    [Fact]
    public void FlagRefusesAnUnsavedDocumentAndGenerateRefusesAPart()
    {
        using (var host = new Host())
        {
            var part = (PartDocument)host.App.Documents.Add(DocumentTypeEnum.kPartDocumentObject);
            host.Answer("OK");
            host.Click("FlagiLogicPartCommand");
            host.Answer("OK");
            host.Click("GenerateiLogicPartsCommand");
            // Both refusals are recorded in the order the commands were clicked.
            Assert.Equal(new[] { "File Must Be Saved First", "Please open/activate an assembly document to run this command" }, host.Messages);
            Assert.False(new ILogicFactory(part, host.App).IsIlogicFactory);
        }
    }
}
