Imports System.Windows.Forms
Imports Inventor
Imports Microsoft.Win32

''' <summary>Replay part (003): a floating toolbar that moves the part's end-of-part marker feature by feature.</summary>
Public Class ReplayPartTests

    <Fact>
    Public Sub ReplayRewindsStepsAndEndsThePartAndKeepsItsPlace()
        Using host As New Host()
            host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject)
            ' An assembly is active, so the command is expected to refuse with a message, which
            ' the queued OK dismisses.
            host.Answer("OK")
            host.Click("ReplayPartCommand")
            Assert.Contains("ipt Only", host.Messages)

            Dim part As PartDocument = host.App.Documents.Add(DocumentTypeEnum.kPartDocumentObject)
            Dim defn = part.ComponentDefinition
            For Each name In {"Extrusion1", "Hole1", "Fillet1"}
                defn.Features.Add(name)
            Next
            host.Click("ReplayPartCommand")
            Dim form = System.Windows.Forms.Application.OpenForms.Cast(Of Form)().Single(Function(f) f.Text = "Replay Part")
            Assert.True(form.TopMost)
            Dim press = Sub(name As String) Host.FindControls(Of Button)(form).Single(Function(b) b.Name = name).PerformClick()
            ' Builds one character per feature in order: "S" if suppressed, "-" if not. For
            ' example, "--S" means the first two are active.
            Dim suppressed = Function() String.Join("", defn.Features.Cast(Of PartFeature)().Select(Function(f) If(f.Suppressed, "S", "-")))

            ' Rewind suppresses all three and leaves no feature above the end-of-part marker. Each
            ' Next then brings one back, so two give "--S" and 2.
            press("cmdRewind")
            Assert.Equal("SSS", suppressed())
            Assert.Equal(0, defn.FeaturesAboveEndOfPart)
            press("cmdNext")
            press("cmdNext")
            Assert.Equal("--S", suppressed())
            Assert.Equal(2, defn.FeaturesAboveEndOfPart)
            press("cmdPrevious")
            Assert.Equal("-SS", suppressed())
            Assert.Equal(1, defn.FeaturesAboveEndOfPart)
            press("cmdEnd")
            Assert.Equal("---", suppressed())
            Assert.Equal(3, defn.FeaturesAboveEndOfPart)

            ' The position set here is expected in the registry after Cancel, under the prefix's
            ' Core\Part\Replay key as Left.
            form.Left = 321
            press("cmdCancel")
            Assert.Equal(321, CInt(Registry.CurrentUser.OpenSubKey(StandardAddInServer.RegPrefix & "Core\\Part\\Replay").GetValue("Left")))
        End Using
    End Sub

End Class
