''' <summary>
''' Tests the form's override-package creator: a test fills in title, version and publisher, picks a
''' folder in ExpTree2, adds its files and builds a .override package through the naming dialog,
''' then checks the manifest shown for it and installs it by dropping its row onto ListView4. Two
''' further tests check that an empty file list is refused and that entries are taken off ListBox1.
''' It shares the "Modmanager" fixture with AddInTests, using Ausführen for actions and their
''' dialogs and Lesen for reading controls.
''' </summary>
<Collection("Modmanager")>
Public Class CreatorTests

    Private ReadOnly App As ModmanagerFixture

    Public Sub New(ByVal Fixture As ModmanagerFixture)
        App = Fixture
    End Sub

    <Fact>
    Public Sub Create_WritesAPackageThatShowsItsManifestAndInstalls()
        Dim sDateien As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "creator files")
        Directory.CreateDirectory(sDateien)
        File.WriteAllText(Path.Combine(sDateien, "armour.gff"), "armour")
        File.WriteAllText(Path.Combine(sDateien, "helmet.tga"), "helmet")
        Dim sPaket As String = ModmanagerFixture.Override & "/Created.override"

        App.Ausführen(Sub()
                          App.Form.ToolStripButton1.PerformClick()
                          App.Form.TextBox3.Text = "Heavier armour"
                          App.Form.TextBox6.Text = "1.1"
                          App.Form.TextBox8.Text = "Tester"
                          App.Form.ExpTree2.Nodes(0).Expand()
                          App.Form.ExpTree2.SelectedNode = App.Form.ExpTree2.Nodes(0).Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "creator files")
                          App.Form.ToolStripButton2.PerformClick()
                          ' The folder holds two files and the count checked below is 2, so
                          ' pressing this button a second time must not add them again.
                          App.Form.ToolStripButton2.PerformClick()
                          App.Form.ToolStripButton3.PerformClick()
                          App.Form.ListView3.Items.Cast(Of ListViewItem)().Single(Function(i) i.Tag = sPaket).Selected = True
                      End Sub,
                      Sub(Dialog)
                          ' Names the package in the dialog; the package is expected as
                          ' Created.override in the Override folder, and its row is then selected
                          ' by that path.
                          CType(Dialog, RALVENOR_Modmanager.New_override_Packet_Dialog).TextBox1.Text = "Created"
                          CType(Dialog, RALVENOR_Modmanager.New_override_Packet_Dialog).OK_Button.PerformClick()
                      End Sub)

        Assert.Equal({"Created", "Heavier armour", "1.1", "Tester", "2"}, App.Lesen(Function() {App.Form.Label8.Text, App.Form.TextBox1.Text, App.Form.Label9.Text, App.Form.Label12.Text, App.Form.ListBox1.Items.Count.ToString()}))
        ' The temporary folder used while building the package must be removed once the package is
        ' written.
        Assert.False(Directory.Exists(Path.Combine(Environment.GetEnvironmentVariable("TEMP"), "DAMM_override_folder")))

        ' Installed by dragging its row from the package list onto the installed overrides.
        App.Ausführen(Sub() App.Ablegen(App.Form.ListView4, New DataObject(App.Form.ListView3.SelectedItems(0))), ModmanagerFixture.Klick(DialogResult.Yes), ModmanagerFixture.Klick(DialogResult.OK))

        Assert.Equal("helmet", File.ReadAllText(ModmanagerFixture.DragonAge & "/packages/core/override/Created/helmet.tga"))
        Dim Installiert As New XmlDocument
        Installiert.Load(ModmanagerFixture.Settings & "/DAModmanager_Override.xml")
        ' The file names are sorted before comparing, so the order in which they are stored in the
        ' XML does not matter.
        Assert.Equal({"armour.gff", "helmet.tga"}, Installiert.SelectNodes("/OverrideList/OverrideItem[@Name='Created']/FileList/*").Cast(Of XmlNode)().Select(Function(n) n.InnerText).OrderBy(Function(s) s))
    End Sub

    <Fact>
    Public Sub Create_WithoutFiles_SaysSoAndWritesNothing()
        Dim Meldungen As List(Of String) = App.Ausführen(Sub()
                                                            App.Form.TextBox2.Text = "Nothing in it"
                                                            App.Form.ListBox1.Items.Clear()
                                                            App.Form.ToolStripButton3.PerformClick()
                                                        End Sub, ModmanagerFixture.Klick(DialogResult.OK))

        ' With a title typed in but no files listed, creating must be refused with one message and
        ' no package written.
        Assert.Equal({"Please enter a title and add files!"}, Meldungen)
        Assert.False(File.Exists(ModmanagerFixture.Override & "/Nothing in it.override"))
    End Sub

    <Fact>
    Public Sub DeleteAndDeleteAll_TakeFilesOffTheList()
        Dim Anzahl As Integer() = App.Lesen(Function()
                                                App.Form.ListBox1.Items.Clear()
                                                App.Form.ListBox1.Items.AddRange({"/a.gff", "/b.gff", "/c.gff"})
                                                App.Form.ListBox1.SelectedIndex = 1
                                                App.Form.DeletToolStripMenuItem.PerformClick()
                                                Dim Danach As Integer = App.Form.ListBox1.Items.Count
                                                App.Form.DeleteAllToolStripMenuItem.PerformClick()
                                                Return {Danach, App.Form.ListBox1.Items.Count}
                                            End Function)

        ' Deleting the selected middle entry of three leaves 2; Delete all then leaves 0.
        Assert.Equal({2, 0}, Anzahl)
    End Sub

End Class
