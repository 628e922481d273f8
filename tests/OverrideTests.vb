''' <summary>
''' Exercises the installed-override list ListView4 and the package list ListView3 on the shared
''' form. Override_Paket writes .override zips into the program's override folder, and Installieren
''' installs one through override_install, answering its single message with OK. Tests then use menu
''' clicks and check files under packages/core/override, the Settings xml, message texts and row
''' image indexes. All tests share one form and one folder, so each uses its own override names.
''' </summary>
<Collection("Modmanager")>
Public Class OverrideTests

    Private ReadOnly App As ModmanagerFixture

    Public Sub New(ByVal Fixture As ModmanagerFixture)
        App = Fixture
    End Sub

    ''' <summary>
    ''' An .override in the package folder, laid out as the creator writes it.
    ''' </summary>
    Friend Shared Function Override_Paket(ByVal sDatei As String, ByVal sName As String, ByVal sVersion As String, ParamArray Dateien() As String) As String
        ' Manifest entries are numbered File_0, File_1, … in the given order, and each file goes
        ' under override/<name>/ in the zip with its own zip path as its content; e.g.
        ' ("a.override","a","1.0","x.gff","y.gff") gives File_0 x.gff and File_1 y.gff and the
        ' entries …/override/a/x.gff and …/override/a/y.gff.
        Return ModmanagerFixture.Paket(ModmanagerFixture.Override & "/" & sDatei,
            "<OverrideList><OverrideItem Name=""" & sName & """><Title>" & sName & "</Title><Version>" & sVersion & "</Version><FileList>" &
            String.Concat(Dateien.Select(Function(d, i) "<File_" & i & ">" & d & "</File_" & i & ">")) & "</FileList></OverrideItem></OverrideList>",
            Dateien.Select(Function(d) "BioWare/Dragon Age/packages/core/override/" & sName & "/" & d).ToArray())
    End Function

    Private Function Installieren(ByVal sName As String, ParamArray Dateien() As String) As List(Of String)
        Dim sPaket As String = Override_Paket(sName & ".override", sName, "1.0", Dateien)
        ' The one OK answers the message that the install shows: compatible, not compatible or
        ' already installed.
        Return App.Ausführen(Sub() App.Form.override_install(sPaket), ModmanagerFixture.Klick(DialogResult.OK))
    End Function

    Private Function Zeile(ByVal sText As String) As ListViewItem
        ' Single throws on zero or several matches, so row texts must be unique across the shared
        ' list.
        Return App.Form.ListView4.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = sText)
    End Function

    Private Shared ReadOnly Installiert As String = ModmanagerFixture.DragonAge & "/packages/core/override/"

    <Fact>
    Public Sub Drop_InstallsListsAndUninstallRemoves()
        Dim sPaket As String = Override_Paket("dropped.override", "dropped", "1.0", "dropped.gff")
        Dim Daten As New DataObject(DataFormats.FileDrop, New String() {sPaket})

        ' A drop first asks Yes/No before installing, then reports the compatibility result, so
        ' the answers come in that order.
        Dim Meldungen As List(Of String) = App.Ausführen(Sub() App.Ablegen(App.Form.ListView4, Daten), ModmanagerFixture.Klick(DialogResult.Yes), ModmanagerFixture.Klick(DialogResult.OK))

        Assert.Equal({"Do you really want to install dropped.override ?", "override is compatible"}, Meldungen)
        Assert.True(File.Exists(Installiert & "dropped/dropped.gff"))
        ' The installed row is selected afterwards; index 5 is the one the compatibility test
        ' below expects for an override that shares no file.
        Assert.Equal({"dropped", "5"}, App.Lesen(Function() {App.Form.ListView4.SelectedItems(0).Text, App.Form.ListView4.SelectedItems(0).ImageIndex.ToString()}))

        App.Ausführen(Sub()
                          Zeile("dropped").Selected = True
                          App.Form.UninstallToolStripMenuItem1.PerformClick()
                      End Sub, ModmanagerFixture.Klick(DialogResult.Yes))

        Assert.False(Directory.Exists(Installiert & "dropped"))
        ' Uninstalling also removes the entry from DAModmanager_Override.xml in Settings.
        Assert.DoesNotContain("dropped", File.ReadAllText(ModmanagerFixture.Settings & "/DAModmanager_Override.xml"))
        Assert.DoesNotContain("dropped", App.Lesen(Function() App.Form.ListView4.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToList()))
    End Sub

    <Fact>
    Public Sub UninstallWithoutTitle_DeletesOnlyTheListedFiles()
        ' A second, titled override is installed first to show that the untitled uninstall leaves
        ' other override folders alone.
        Installieren("kept", "kept.gff")
        ' Built by hand: the Title is empty and the file sits directly in the override folder
        ' rather than in a subfolder named after the override.
        Dim sPaket As String = ModmanagerFixture.Paket(ModmanagerFixture.Override & "/untitled.override",
            "<OverrideList><OverrideItem Name=""untitled""><Title></Title><Version>1.0</Version><FileList><File_0>untitled.gff</File_0></FileList></OverrideItem></OverrideList>",
            "BioWare/Dragon Age/packages/core/override/untitled.gff")
        App.Ausführen(Sub() App.Form.override_install(sPaket), ModmanagerFixture.Klick(DialogResult.OK))

        App.Ausführen(Sub()
                          ' The untitled override is listed with empty text.
                          Zeile("").Selected = True
                          App.Form.UninstallToolStripMenuItem1.PerformClick()
                      End Sub, ModmanagerFixture.Klick(DialogResult.Yes))

        ' Only the listed file goes, while kept/kept.gff is expected to survive.
        Assert.False(File.Exists(Installiert & "untitled.gff"))
        Assert.True(File.Exists(Installiert & "kept/kept.gff"))
    End Sub

    <Fact>
    Public Sub DropOfAnotherFile_SaysItIsNoOverride()
        ' The path need not exist; the file is rejected by its extension alone.
        Dim Daten As New DataObject(DataFormats.FileDrop, New String() {"/tmp/readme.txt"})

        Assert.Equal({"readme.txt is not an override!"}, App.Ausführen(Sub() App.Ablegen(App.Form.ListView4, Daten), ModmanagerFixture.Klick(DialogResult.OK)))
    End Sub

    <Fact>
    Public Sub InstallAgain_SaysItIsInstalled()
        Installieren("again", "again.gff")

        ' Installing the same name again is expected to yield only this message.
        Assert.Equal({"Override is already installed"}, Installieren("again", "again.gff"))
    End Sub

    <Fact>
    Public Sub CheckForCompatibility_MarksTheOverridesThatShareAFile()
        Installieren("first", "shared.gff", "first.gff")
        ' second shares shared.gff with first, so its own install is already reported as not
        ' compatible.
        Assert.Equal({"override is not compatible"}, Installieren("second", "shared.gff"))
        Installieren("alone", "alone.gff")

        Dim Meldungen As List(Of String) = App.Ausführen(Sub()
                                                            Zeile("first").Selected = True
                                                            App.Form.CheckForCompatibilityToolStripMenuItem.PerformClick()
                                                        End Sub, ModmanagerFixture.Klick(DialogResult.OK))

        Assert.Equal({"override is not compatible"}, Meldungen)
        ' Both overrides that share a file get index 3, while alone keeps index 5.
        Assert.Equal({3, 3, 5}, App.Lesen(Function() {Zeile("first").ImageIndex, Zeile("second").ImageIndex, Zeile("alone").ImageIndex}))
        Assert.Equal({"override is compatible"}, App.Ausführen(Sub()
                                                                Zeile("alone").Selected = True
                                                                App.Form.CheckForCompatibilityToolStripMenuItem.PerformClick()
                                                            End Sub, ModmanagerFixture.Klick(DialogResult.OK)))
    End Sub

    <Fact>
    Public Sub Filters_SortOverridesIntoInstalledNotInstalledNewerAndOlder()
        Installieren("filtered", "filtered.gff")
        ' Three packages are left uninstalled: a newer and an older one under the installed name,
        ' and one under another name.
        Override_Paket("filtered-2.0.override", "filtered", "2.0", "filtered.gff")
        Override_Paket("filtered-0.5.override", "filtered", "0.5", "filtered.gff")
        Override_Paket("unfiltered.override", "unfiltered", "1.0", "unfiltered.gff")
        Dim Filter As Func(Of String, List(Of String)) =
            Function(sFilter)
                ' Setting SelectedItem applies the filter to ListView3 inside the same call on the
                ' form's thread, so the list can be read at once.
                App.Form.ToolStripComboBox1.SelectedItem = sFilter
                ' "filtered" is a substring of "unfiltered", so that package passes this Where as
                ' well; ordinal order keeps the comparison stable.
                Return App.Form.ListView3.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).Where(Function(s) s.Contains("filtered")).OrderBy(Function(s) s, StringComparer.Ordinal).ToList()
            End Function

        Dim Listen As List(Of String)() = App.Lesen(Function() {Filter("show installed override's"), Filter("show not installed override's"), Filter("show override's newer versions"), Filter("show override's older versions"), Filter("show all")})

        ' All three packages named filtered are expected under installed, not only the one that
        ' was installed.
        Assert.Equal({"filtered-0.5.override", "filtered-2.0.override", "filtered.override"}, Listen(0))
        Assert.Equal({"unfiltered.override"}, Listen(1))
        Assert.Equal({"filtered-2.0.override"}, Listen(2))
        Assert.Equal({"filtered-0.5.override"}, Listen(3))
    End Sub

    <Fact>
    Public Sub Config_CopiesTheChosenOptionFileAndKeepsTheChoice()
        Installieren("configurable", "tex.dds", "tex_red.dds")
        ' Key Texture maps Plain to tex.dds and Red to tex_red.dds, with tex.dds as the original
        ' file to be replaced.
        File.WriteAllText(Installiert & "configurable/OverrideConfig.xml",
            "<OverrideConfig><Section Name=""Colors""><Key_0 Name=""Texture"" DefaultValue=""Plain"" OriginalFile=""tex.dds"">" &
            "<Description>Colour</Description><Value_0 Value=""Plain"" OptionsFile=""tex.dds""/><Value_1 Value=""Red"" OptionsFile=""tex_red.dds""/></Key_0></Section></OverrideConfig>")

        App.Ausführen(Sub()
                          Zeile("configurable").Selected = True
                          App.Form.ToolStripMenuItem9.PerformClick()
                      End Sub,
                      Sub(Dialog)
                          ' The dialog's answer edits the grid row to Red, then closes the dialog
                          ' so Ausführen can return.
                          ModmanagerFixture.Bearbeiten(CType(Dialog, RALVENOR_Modmanager.OverrideConfig).PropertyGridEx1, "Colors", "Texture", "Red")
                          Dialog.Close()
                      End Sub)

        ' Each file's content is its zip path, so the two differ until tex_red.dds is copied over
        ' tex.dds.
        Assert.Equal(File.ReadAllText(Installiert & "configurable/tex_red.dds"), File.ReadAllText(Installiert & "configurable/tex.dds"))
        ' The chosen value is kept as the key's new DefaultValue.
        Assert.Contains("DefaultValue=""Red""", File.ReadAllText(Installiert & "configurable/OverrideConfig.xml"))
    End Sub

End Class
