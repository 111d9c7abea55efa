Imports System.Windows.Forms
Imports Inventor
Imports Fenravia.InventorToolkit.ManageViewReps
Imports Microsoft.Win32

''' <summary>Manage view reps (013): rules in the form make design view reps; Quick Update re-applies them.</summary>
Public Class ViewRepsTests

    ''' <summary>
    ''' The form keeps its options under this per-user key. NewAssembly deletes the key so each test
    ''' starts from defaults, and the options tests read or write it directly.
    ''' </summary>
    Private Const RegKey As String = "Software\Fenravia\InventorToolkit\ManageViewReps"
    ''' <summary>
    ''' This property set holds Material and Vendor, the two properties that the rules here test.
    ''' </summary>
    Private Const Tracking As String = "Design Tracking Properties"

    ''' <summary>
    ''' Returns the saved path rather than the document, because occurrences are placed by file
    ''' name.
    ''' </summary>
    Private Shared Function NewPart(host As Host, name As String, material As String, vendor As String) As String
        Dim part As PartDocument = host.App.Documents.Add(DocumentTypeEnum.kPartDocumentObject)
        part.PropertySets(Tracking)("Material").Value = material
        part.PropertySets(Tracking)("Vendor").Value = vendor
        Dim file = IO.Path.Combine(host.Folder, name)
        part.SaveAs(file, False)
        Return file
    End Function

    ''' <summary>Plate x2 (Steel, Acme), Bolt (Brass, Bolts Ltd), Sub.iam holding a Bolt, a virtual component Paint.</summary>
    Private Shared Function NewAssembly(host As Host) As AssemblyDocument
        ' Passing False means no error is raised when the key is absent, as on a first run.
        Registry.CurrentUser.DeleteSubKeyTree(RegKey, False)
        Dim plate = NewPart(host, "Plate.ipt", "Steel", "Acme")
        Dim bolt = NewPart(host, "Bolt.ipt", "Brass", "Bolts Ltd")
        Dim m = host.App.TransientGeometry.CreateMatrix()
        ' Sub.iam nests a Bolt, so rules are checked on a sub-occurrence as well as on top-level
        ' occurrences.
        Dim subAsm As AssemblyDocument = host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject)
        subAsm.ComponentDefinition.Occurrences.Add(bolt, m)
        Dim subFile = IO.Path.Combine(host.Folder, "Sub.iam")
        subAsm.SaveAs(subFile, False)
        Dim asm As AssemblyDocument = host.App.Documents.Add(DocumentTypeEnum.kAssemblyDocumentObject)
        With asm.ComponentDefinition.Occurrences
            ' This order fixes the indices the tests use: occs(1) and occs(2) are Plate, occs(3)
            ' is Bolt, occs(4) is Sub.iam and occs(5) is the virtual Paint added next.
            .Add(plate, m) : .Add(plate, m) : .Add(bolt, m) : .Add(subFile, m)
            ' Paint gets Material Steel but no Vendor, so it matches the Steel rule only when
            ' virtual components are included.
            .AddVirtual("Paint", m).Definition.PropertySets(Tracking)("Material").Value = "Steel"
        End With
        ' Activating the top assembly makes it the document that the commands work on, rather than
        ' one of the documents created before it.
        asm.Activate()
        Return asm
    End Function

    ''' <summary>
    ''' Finds the button by name anywhere under the control and clicks it as a user would, which
    ''' raises its Click handler.
    ''' </summary>
    Private Shared Sub Click(f As Control, name As String)
        Host.FindControl(Of Button)(f, name).PerformClick()
    End Sub

    ''' <summary>Lets the forms run until the update overlay has done its work and closed.</summary>
    Private Shared Sub WaitForUpdate()
        ' The 60-second cap keeps a stuck update from blocking the run; the loop then simply ends
        ' and the next assertion fails.
        Dim until = Now.AddSeconds(60)
        Do
            ' DoEvents pumps this thread's message queue so the overlay form can run and close;
            ' the loop stops as soon as no FormUpdateSimple is open.
            System.Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop While System.Windows.Forms.Application.OpenForms.OfType(Of FormUpdateSimple)().Any() AndAlso Now < until
    End Sub

    ''' <summary>
    ''' Leaves rep active afterwards, so any later check of which rep is active has to activate one
    ''' first.
    ''' </summary>
    Private Shared Function Visible(asm As AssemblyDocument, rep As String, occ As ComponentOccurrence) As Boolean
        asm.ComponentDefinition.RepresentationsManager.DesignViewRepresentations(rep).Activate()
        Return occ.Visible
    End Function

    Private Shared Function OpenForm(host As Host) As ViewRepsManageForm
        host.Click("ManageViewRepsCommand")
        ' Single fails if the command opened no form or more than one.
        Return System.Windows.Forms.Application.OpenForms.OfType(Of ViewRepsManageForm)().Single()
    End Function

    ''' <summary>
    ''' Fills the first rule line's property, test and value, then Done adds the rule as a row in
    ''' the grid.
    ''' </summary>
    Private Shared Sub AddSingleRule(f As Form, prop As String, test As String, value As String)
        Host.FindControl(Of ComboBox)(f, "ComboProperty1").SelectedItem = prop
        Host.FindControl(Of ComboBox)(f, "ComboContBegins1").SelectedItem = test
        Host.FindControl(Of TextBox)(f, "TextValueEntry1").Text = value
        Click(f, "ButtonDoneLine1")
    End Sub

    <Fact>
    Public Sub ManageBuildsRulesGeneratesDeletesViewsAndStoresOptions()
        Using host As New Host()
            Dim asm = NewAssembly(host)
            Dim occs = asm.ComponentDefinition.Occurrences
            Dim f = OpenForm(host)
            Dim grid = Host.FindControl(Of DataGridView)(f, "DataGridView1")

            ' Three rows follow: a single rule, a multiple-value row on Vendor that makes one rep
            ' per value, and a BOM row that makes one rep per BOM item.
            Click(f, "ButtonMainAddSingle")
            AddSingleRule(f, "Material", "Equals", "Steel")
            Click(f, "ButtonMainAddMultiple")
            Host.FindControl(Of ComboBox)(f, "ComboProperty1").SelectedItem = "Vendor"
            Click(f, "ButtonDoneLine1")
            Click(f, "ButtonMainAddBOM")
            Assert.Equal(3, grid.Rows.Count)

            Click(f, "ButtonGenAll")
            WaitForUpdate()
            ' The list below holds 8 names: Master, one Material rep, three Vendor reps and three
            ' BOM reps. The count in the status text matches that total.
            Assert.StartsWith("Update Complete. 8 View Rep(s)", host.App.StatusBarText)

            Dim reps = asm.ComponentDefinition.RepresentationsManager.DesignViewRepresentations
            Dim names = reps.Cast(Of DesignViewRepresentation)().Select(Function(r) r.Name).ToList()
            ' An empty Vendor value gets its own "Vendor is Blank" rep. Plate's two occurrences
            ' share BOM item 1, and Sub.iam is a single item that is not split into its Bolt.
            Assert.Equal({"Master", "Material Equals Steel", "Vendor is Acme", "Vendor is Bolts Ltd", "Vendor is Blank",
                          "BOM ITEM 1 Plate.ipt", "BOM ITEM 2 Bolt.ipt", "BOM ITEM 3 Sub.iam"}, names)
            Assert.True(Visible(asm, "Material Equals Steel", occs(2)))
            ' Bolt is Brass, so it is hidden. Paint is Steel but virtual, and virtual components
            ' are left out until the Includevirtual option is set, as the Quick Update test does.
            Assert.False(Visible(asm, "Material Equals Steel", occs(3)) OrElse Visible(asm, "Material Equals Steel", occs(5)))
            ' The Bolts Ltd rep shows both the top-level Bolt and the Bolt nested in Sub.iam.
            Assert.True(Visible(asm, "Vendor is Bolts Ltd", occs(3)) AndAlso Visible(asm, "Vendor is Bolts Ltd", occs(4).SubOccurrences(1)))
            Assert.False(Visible(asm, "Vendor is Bolts Ltd", occs(1)))
            Assert.True(Visible(asm, "BOM ITEM 3 Sub.iam", occs(4)) AndAlso Not Visible(asm, "BOM ITEM 3 Sub.iam", occs(1)))
            ' The rule is stored on the rep as an attribute made of bracketed fields: property
            ' name, property set id, test and value. Quick Update reads this same form.
            Assert.Equal("[Prop1=Material][Prop1Set={32853F0F-3444-11D1-9E93-0060B03C1CA6}][Cont1=Equals][Val1=Steel]",
                         reps("Material Equals Steel").AttributeSets("LDVIEWREPS2014")(1).Value)
            ' BOM reps carry this marker value instead of a property rule.
            Assert.Equal("BOM^ITEM^", reps("BOM ITEM 1 Plate.ipt").AttributeSets("LDVIEWREPS2014")(1).Value)

            ' View Selected plays through the BOM reps.
            reps("Master").Activate()
            ' Row 2 is the BOM row, so the player steps through the three BOM reps.
            grid.Rows(2).Selected = True
            Click(f, "ButtonViewCurrent")
            Dim player = System.Windows.Forms.Application.OpenForms.OfType(Of PlayThroughForm)().Single()
            Click(player, "ButtonForward")
            Assert.Equal("BOM ITEM 2 Bolt.ipt", asm.ComponentDefinition.RepresentationsManager.ActiveDesignViewRepresentation.Name)
            Click(player, "Button3")

            ' Delete Ticked removes the per-value reps.
            grid.Rows(1).Cells("CheckBoxColumn").Value = True
            host.Answer("Yes")
            Click(f, "ButtonDeleteSelected")
            Assert.DoesNotContain(reps.Cast(Of DesignViewRepresentation)(), Function(r) r.Name.StartsWith("Vendor is "))
            Assert.Equal(2, grid.Rows.Count)

            ' More Options stores the settings.
            host.Answer(Sub(o)
                            Host.FindControl(Of CheckBox)(o, "CheckBoxIncludeVirtual").Checked = True
                            Host.ClickButton(o, "OK")
                        End Sub)
            Click(f, "ButtonMoreOptions")
            ' The option is stored as the value Includevirtual under RegKey, and CBool converts
            ' the stored text back to a Boolean.
            Assert.True(CBool(Registry.CurrentUser.OpenSubKey(RegKey).GetValue("Includevirtual")))
            ' Every row has been generated, so no answer is queued for closing, unlike the tests
            ' that close with ungenerated rows.
            Click(f, "ButtonCancel")
        End Using
    End Sub

    <Fact>
    Public Sub PlayThroughBackFromARepOutsideTheListWrapsToTheLastListed()
        Using host As New Host()
            Dim asm = NewAssembly(host)
            Dim f = OpenForm(host)
            Click(f, "ButtonMainAddBOM")
            Click(f, "ButtonGenAll")
            WaitForUpdate()
            Dim mgr = asm.ComponentDefinition.RepresentationsManager
            Host.FindControl(Of DataGridView)(f, "DataGridView1").Rows(0).Selected = True
            Click(f, "ButtonViewCurrent")
            Dim player = System.Windows.Forms.Application.OpenForms.OfType(Of PlayThroughForm)().Single()
            ' Master is activated directly on the manager, so the player's current rep is not one
            ' of its listed reps; Reverse from there wraps to the last one, BOM ITEM 3.
            mgr.DesignViewRepresentations("Master").Activate()   ' activated outside the toolbar
            Click(player, "ButtonReverse")
            Assert.Equal("BOM ITEM 3 Sub.iam", mgr.ActiveDesignViewRepresentation.Name)
            Click(player, "Button3")
            Click(f, "ButtonCancel")
        End Using
    End Sub

    <Fact>
    Public Sub EachValueViewOfASecondRowHoldsOnlyItsOwnOccurrences()
        Using host As New Host()
            Dim asm = NewAssembly(host)
            Dim occs = asm.ComponentDefinition.Occurrences
            Dim f = OpenForm(host)
            ' Each pass adds and generates one multiple-value row, Vendor first and then Material,
            ' so the Material reps come from a second Generate All on an assembly that already has
            ' reps.
            For Each prop In {"Vendor", "Material"}
                Click(f, "ButtonMainAddSingle")
                Click(f, "ButtonMainAddMultiple")
                Host.FindControl(Of ComboBox)(f, "ComboProperty1").SelectedItem = prop
                Click(f, "ButtonDoneLine1")
                Click(f, "ButtonGenAll")
                WaitForUpdate()
            Next
            ' Each Material rep shows only the occurrences with its own value: Plate is Steel and
            ' Bolt is Brass.
            Assert.True(Visible(asm, "Material is Steel", occs(1)) AndAlso Visible(asm, "Material is Brass", occs(3)))
            Assert.False(Visible(asm, "Material is Steel", occs(3)) OrElse Visible(asm, "Material is Brass", occs(1)))
            Click(f, "ButtonCancel")
        End Using
    End Sub

    <Fact>
    Public Sub ADuplicateRuleIsRefused()
        Using host As New Host()
            NewAssembly(host)
            Dim f = OpenForm(host)
            Click(f, "ButtonMainAddSingle")
            ' The first rule is accepted; the identical second one is refused with a message,
            ' which the queued OK answers.
            AddSingleRule(f, "Material", "Equals", "Steel")
            host.Answer("OK")
            AddSingleRule(f, "Material", "Equals", "Steel")
            Assert.Contains("This view rep already exists! - Please try again...", host.Messages)
            ' The refused rule adds no row, so the grid still holds exactly one.
            Assert.Equal(1, Host.FindControl(Of DataGridView)(f, "DataGridView1").Rows.Count)
            host.Answer("Yes")   ' close, losing the ungenerated row
            Click(f, "ButtonCancel")
        End Using
    End Sub

    <Fact>
    Public Sub ASecondLineRefusedForAManagedPropertyKeepsTheFirstLine()
        Using host As New Host()
            NewAssembly(host)
            Dim f = OpenForm(host)
            ' Making Vendor a multiple-value row first puts Vendor off limits for lines of other
            ' rows.
            Click(f, "ButtonMainAddMultiple")
            Host.FindControl(Of ComboBox)(f, "ComboProperty1").SelectedItem = "Vendor"
            Click(f, "ButtonDoneLine1")
            Click(f, "ButtonMainAddSingle")
            Host.FindControl(Of ComboBox)(f, "ComboProperty1").SelectedItem = "Material"
            Host.FindControl(Of ComboBox)(f, "ComboContBegins1").SelectedItem = "Equals"
            Host.FindControl(Of TextBox)(f, "TextValueEntry1").Text = "Steel"
            ' Or opens a second line on the same row.
            Click(f, "ButtonOr")
            host.Answer("OK")   ' Vendor is managed by the multiple-value row: line two is refused
            ' Vendor Acme is refused on line two and only one OK is queued, after which Material
            ' Brass is accepted. ComboContBegins2 is never set, yet the description still reads
            ' Equals.
            For Each line In {"Vendor Acme", "Material Brass"}
                Host.FindControl(Of ComboBox)(f, "ComboProperty2").SelectedItem = line.Split(" "c)(0)
                Host.FindControl(Of TextBox)(f, "TextValueEntry2").Text = line.Split(" "c)(1)
                Click(f, "ButtonDoneLine2")
            Next
            Assert.Contains(host.Messages, Function(m) m.StartsWith("This entry is not allowed"))
            Dim grid = Host.FindControl(Of DataGridView)(f, "DataGridView1")
            ' Two rows remain: the Vendor row and the Material row, whose description joins both
            ' accepted lines and leaves out the refused one.
            Assert.Equal(2, grid.Rows.Count)
            Assert.Equal("Material Equals Steel Or Material Equals Brass", grid.Rows(1).Cells("Description").Value)
            host.Answer("Yes")   ' close, losing the ungenerated rows
            Click(f, "ButtonCancel")
        End Using
    End Sub

    <Fact>
    Public Sub QuickUpdateReappliesTheStoredRuleOfEveryManagedRep()
        Using host As New Host()
            Dim asm = NewAssembly(host)
            ' Stored as the text True, the same value the options dialog writes, so the virtual
            ' Paint counts in this update.
            Registry.CurrentUser.CreateSubKey(RegKey).SetValue("Includevirtual", "True")
            Dim occs = asm.ComponentDefinition.Occurrences
            Dim bolt As Document = host.App.Documents.ItemByName(IO.Path.Combine(host.Folder, "Bolt.ipt"))
            ' Gives only Bolt a Finish property in the user defined set; Add takes the value first
            ' and then the name.
            bolt.PropertySets("Inventor User Defined Properties").Add("Zinc", "Finish")
            ' The rep is built by hand with only the attribute the form would write. The Does Not
            ' Exist test needs no value, so no value field is stored.
            Dim rep = asm.ComponentDefinition.RepresentationsManager.DesignViewRepresentations.Add("Finish Does Not Exist")
            rep.AttributeSets.Add("LDVIEWREPS2014").Add("A", ValueTypeEnum.kStringType,
                "[Prop1=Finish][Prop1Set={D5CDD505-2E9C-101B-9397-08002B2CF9AE}][Cont1=Does^Not^Exist]")

            ' Quick Update finds the rep through its attribute set and applies the stored rule
            ' again.
            host.Click("QuickUpdateCommand")
            WaitForUpdate()
            Assert.StartsWith("Update Complete....", host.App.StatusBarText)
            ' Plate and Paint have no Finish, so they show; both Bolts have one, so they are
            ' hidden.
            Assert.True(Visible(asm, "Finish Does Not Exist", occs(1)) AndAlso Visible(asm, "Finish Does Not Exist", occs(5)))
            Assert.False(Visible(asm, "Finish Does Not Exist", occs(3)) OrElse Visible(asm, "Finish Does Not Exist", occs(4).SubOccurrences(1)))

            ' The plate gets a finish too: the next update hides it.
            CType(host.App.Documents.ItemByName(IO.Path.Combine(host.Folder, "Plate.ipt")), Document).PropertySets("Inventor User Defined Properties").Add("Zinc", "Finish")
            ' The Visible checks above left this rep active, so Master is activated again before
            ' the second update.
            asm.ComponentDefinition.RepresentationsManager.DesignViewRepresentations("Master").Activate()
            host.Click("QuickUpdateCommand")
            WaitForUpdate()
            ' Plate now has a Finish and is hidden. Sub.iam's own document has none, so it stays
            ' shown.
            Assert.False(Visible(asm, "Finish Does Not Exist", occs(1)))
            Assert.True(Visible(asm, "Finish Does Not Exist", occs(4)))
        End Using
    End Sub

End Class
