''' <summary>
''' Tests the Modmanager's add-in (.dazip) handling by driving its form: each test builds a package
''' with Dazip, installs or selects it through the form, then checks the game folder, AddIns.xml in
''' the settings folder and the form's lists and labels. All classes of the "Modmanager" collection
''' share one fixture, so AddIns.xml and the lists carry over from test to test, which is why every
''' test uses a UID of its own. Actions run through App.Ausführen, which returns the texts of the
''' messages shown; the arguments after the action handle, in turn, the dialogs it opens. Controls
''' are read back through App.Lesen.
''' </summary>
<Collection("Modmanager")>
Public Class AddInTests

    Private ReadOnly App As ModmanagerFixture

    Public Sub New(ByVal Fixture As ModmanagerFixture)
        App = Fixture
    End Sub

    ''' <summary>
    ''' A .dazip in the package folder (sUID.dazip, or sDatei) whose add-in has the given UID and
    ''' Version, with a DA_ini_config.xml; sNachher follows the AddInsList in the manifest.
    ''' </summary>
    Private Shared Function Dazip(ByVal sUID As String, Optional ByVal sVersion As String = "1.2", Optional ByVal sDatei As String = Nothing, Optional ByVal sNachher As String = "") As String
        ' The install tests expect the two extra entries to be unpacked into AddIns/<UID> and
        ' packages/core/data under the game folder, and sUID also fills the title, description and
        ' URL, so rows can later be found by "Title " & sUID.
        Return ModmanagerFixture.Paket(ModmanagerFixture.DAzip & "/" & If(sDatei, sUID & ".dazip"),
            "<Manifest Type=""AddIn""><AddInsList><AddInItem UID=""" & sUID & """ Name=""" & sUID & """ Enabled=""1"">" &
            "<Title DefaultText=""Title " & sUID & """/><Description DefaultText=""About " & sUID & """/><URL DefaultText=""http://localhost/" & sUID & """/>" &
            "<ReleaseDate>2026-12-01</ReleaseDate><Version>" & sVersion & "</Version><GameVersion>1.04</GameVersion><Publisher DefaultText=""Tester""/></AddInItem></AddInsList>" & sNachher & "</Manifest>",
            "Contents/AddIns/" & sUID & "/DA_ini_config.xml",
            "Contents/packages/core/data/" & sUID & "_package.erf")
    End Function

    ''' <summary>
    ''' Single throws when no row or more than one row has this text, so a title repeated anywhere
    ''' in the shared fixture would break every test that looks it up.
    ''' </summary>
    Private Function Zeile(ByVal sText As String) As ListViewItem
        Return App.Form.ListView2.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = sText)
    End Function

    <Fact>
    Public Sub InstallFromThePackageList_ListsSelectsAndShowsTheAddIn()
        Dim sPaket As String = Dazip("menuinstall")
        Dim Meldungen As List(Of String) = App.Ausführen(
            Sub()
                App.Form.RefreshToolStripMenuItem.PerformClick()
                ' Refresh fills ListView3 from the package folder with each row's Tag holding the
                ' package path, so the row is matched by the path that Dazip returned and not by
                ' its display text.
                App.Form.ListView3.Items.Cast(Of ListViewItem)().Single(Function(i) i.Tag = sPaket).Selected = True
                App.Form.InstallToolStripMenuItem.PerformClick()
            End Sub, ModmanagerFixture.Klick(DialogResult.Yes))

        Assert.Equal({"Do you really want to install menuinstall.dazip ?"}, Meldungen)
        Assert.True(File.Exists(ModmanagerFixture.DragonAge & "/AddIns/menuinstall/DA_ini_config.xml"))
        Assert.True(File.Exists(ModmanagerFixture.DragonAge & "/packages/core/data/menuinstall_package.erf"))
        Assert.Contains("UID=""menuinstall""", File.ReadAllText(ModmanagerFixture.Settings & "/AddIns.xml"))
        ' The selected row and the detail controls must show the manifest's fields in this order:
        ' title, enabled check, Version, ReleaseDate, GameVersion, Publisher, description and URL.
        Assert.Equal({"Title menuinstall", "True", "1.2", "2026-12-01", "1.04", "Tester", "About menuinstall", "http://localhost/menuinstall"},
                     App.Lesen(Function() {App.Form.ListView2.SelectedItems(0).Text, Zeile("Title menuinstall").Checked.ToString(), App.Form.Label9.Text, App.Form.Label10.Text, App.Form.Label11.Text, App.Form.Label12.Text, App.Form.TextBox1.Text, App.Form.LinkLabel1.Text}))
    End Sub

    <Fact>
    Public Sub InstallAgain_SaysItIsInstalled()
        Dim sPaket As String = Dazip("twice")
        App.Ausführen(Sub() App.Form.dazip_install(sPaket))

        ' The first install above succeeds; the second must stop at the already-installed check
        ' and show exactly this one message, answered with OK.
        Assert.Equal({"DAzip is already installed."}, App.Ausführen(Sub() App.Form.dazip_install(sPaket), ModmanagerFixture.Klick(DialogResult.OK)))
    End Sub

    <Fact>
    Public Sub InstallThatFails_SaysSoAndLeavesAddInsXml()
        ' A comment after the add-in list is passed here, and the test expects the install to fail
        ' with an error message and AddIns.xml to keep no trace of the UID.
        Dim sPaket As String = Dazip("broken", sNachher:="<!-- end of manifest -->")

        Dim Meldungen As List(Of String) = App.Ausführen(Sub() App.Form.dazip_install(sPaket), ModmanagerFixture.Klick(DialogResult.OK))

        Assert.StartsWith("An error occurred while installing broken.dazip", Meldungen.Single())
        Assert.DoesNotContain("broken", File.ReadAllText(ModmanagerFixture.Settings & "/AddIns.xml"))
    End Sub

    <Fact>
    Public Sub Filters_CompareVersionsPartByPart()
        ' Only version 1.2 is installed; 1.10 and 1.1 of the same UID are just placed in the
        ' package folder. Compared part by part, 1.10 (minor 10) is newer than 1.2 (minor 2) and
        ' 1.1 is older, whereas compared as decimals 1.10 would rank below 1.2. The installed 1.2
        ' package itself belongs to neither list.
        App.Ausführen(Sub() App.Form.dazip_install(Dazip("versioned")))
        Dazip("versioned", "1.10", "versioned-1.10.dazip")
        Dazip("versioned", "1.1", "versioned-1.1.dazip")
        Dim Filter As Func(Of String, List(Of String)) =
            Function(sFilter)
                App.Form.ToolStripComboBox1.SelectedItem = sFilter
                ' Choosing the combo item refilters ListView3 straight away; only rows starting
                ' with "versioned" are kept, so packages left behind by other tests don't change
                ' the result.
                Return App.Form.ListView3.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).Where(Function(s) s.StartsWith("versioned")).ToList()
            End Function

        Dim Listen As List(Of String)() = App.Lesen(Function() {Filter("show dazip's newer versions"), Filter("show dazip's older versions"), Filter("show all")})

        Assert.Equal({"versioned-1.10.dazip"}, Listen(0))
        Assert.Equal({"versioned-1.1.dazip"}, Listen(1))
    End Sub

    <Fact>
    Public Sub SelectedPackage_ShowsItsManifest()
        Dim sPaket As String = Dazip("shown")
        App.Ausführen(Sub()
                          App.Form.RefreshToolStripMenuItem.PerformClick()
                          App.Form.ListView3.Items.Cast(Of ListViewItem)().Single(Function(i) i.Tag = sPaket).Selected = True
                      End Sub)

        ' Selecting a package that is not installed must still fill the title, description and
        ' publisher from its manifest.
        Assert.Equal({"Title shown", "About shown", "Tester"}, App.Lesen(Function() {App.Form.Label8.Text, App.Form.TextBox1.Text, App.Form.Label12.Text}))
    End Sub

    <Fact>
    Public Sub Uninstall_RemovesTheFilesAndTheRow()
        Dim sPaket As String = Dazip("gone")
        App.Ausführen(Sub() App.Form.dazip_install(sPaket))

        App.Ausführen(Sub()
                          Zeile("Title gone").Selected = True
                          App.Form.UninstallToolStripMenuItem.PerformClick()
                      End Sub, ModmanagerFixture.Klick(DialogResult.Yes))

        ' Uninstalling must remove the add-in's folder, its .erf file, its entry in AddIns.xml and
        ' its row in ListView2.
        Assert.False(Directory.Exists(ModmanagerFixture.DragonAge & "/AddIns/gone"))
        Assert.False(File.Exists(ModmanagerFixture.DragonAge & "/packages/core/data/gone_package.erf"))
        Assert.DoesNotContain("gone", File.ReadAllText(ModmanagerFixture.Settings & "/AddIns.xml"))
        Assert.DoesNotContain("Title gone", App.Lesen(Function() App.Form.ListView2.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToList()))
    End Sub

    <Fact>
    Public Sub Uncheck_DisablesTheAddIn()
        Dim sPaket As String = Dazip("off")
        App.Ausführen(Sub() App.Form.dazip_install(sPaket))

        ' Unchecking the row, with no menu or dialog, must by itself write Enabled="0" into
        ' AddIns.xml and keep the row unchecked.
        App.Ausführen(Sub() Zeile("Title off").Checked = False)

        Assert.Contains("UID=""off"" Name=""off"" Enabled=""0""", File.ReadAllText(ModmanagerFixture.Settings & "/AddIns.xml"))
        Assert.False(App.Lesen(Function() Zeile("Title off").Checked))
    End Sub

    <Fact>
    Public Sub Config_WritesTheEditedKeyIntoDragonAgeIni()
        Dim sPaket As String = Dazip("configured")
        App.Ausführen(Sub() App.Form.dazip_install(sPaket))
        ' Replaces the installed config with one section holding key Speed (default 1, choices 1
        ' and 2), so the settings dialog shows a single editable row.
        File.WriteAllText(ModmanagerFixture.DragonAge & "/AddIns/configured/DA_ini_config.xml",
            "<DAiniConfig><Section Name=""Mod Section""><Key_0 Name=""Speed"" DefaultValue=""1""><Description>How fast</Description><Value_0>1</Value_0><Value_1>2</Value_1></Key_0></Section></DAiniConfig>")

        Dim Meldungen As List(Of String) = App.Ausführen(
            Sub()
                Zeile("Title configured").Selected = True
                App.Form.ConfigToolStripMenuItem.PerformClick()
            End Sub,
            ModmanagerFixture.Klick(DialogResult.Yes),
            Sub(Dialog)
                ' Sets Speed to 2 in the grid of the settings dialog, then closes it, which must
                ' write the change.
                ModmanagerFixture.Bearbeiten(CType(Dialog, RALVENOR_Modmanager.Mod_settings).PropertyGridEx1, "Mod Section", "Speed", "2")
                Dialog.Close()
            End Sub)

        Assert.Equal({"they want to add the entries to the ini DragonAge.ini?", "DragonAge.ini Mod settings"}, Meldungen)
        ' Two lines are expected, the section header followed by the key, which matches what the
        ' Kernel32 module's WritePrivateProfileString writes for a section the file does not yet
        ' have.
        Assert.Equal({"[Mod Section]", "Speed=2"}, File.ReadAllLines(ModmanagerFixture.Settings & "/DragonAge.ini"))
    End Sub

    <Fact>
    Public Sub BrokenAddInsXml_IsRepairedAfterYesAndListed()
        Dim sAddIns As String = ModmanagerFixture.Settings & "/AddIns.xml"
        Dim sVorher As String = File.ReadAllText(sAddIns)
        ' Replaces the closing </AddInsList> with one complete item and one cut-off item, so the
        ' file no longer parses.
        File.WriteAllText(sAddIns, sVorher.Replace("</AddInsList>", "<AddInItem UID=""whole"" Name=""whole"" Enabled=""1""><Title DefaultText=""Whole""/></AddInItem><AddInItem UID=""torn"" Enabled=""1""><Title DefaultText=""Torn"""))

        Dim Meldungen As List(Of String) = App.Ausführen(Sub() App.Form.RefreshToolStripMenuItem.PerformClick(), ModmanagerFixture.Klick(DialogResult.Yes))

        Assert.EndsWith("they want the file repair?", Meldungen.Single())
        Dim Repariert As New XmlDocument
        Repariert.Load(sAddIns)
        Assert.Equal("AddInsList", Repariert.DocumentElement.Name)
        ' Splitting on "<AddInItem " gives one part more than the number of items, e.g. 2 old
        ' items give 3 parts. That equals the old items plus "whole", so after the repair the
        ' cut-off "torn" item must be gone and every complete one kept.
        Assert.Equal(sVorher.Split({"<AddInItem "}, StringSplitOptions.None).Length, Repariert.DocumentElement.ChildNodes.Count)
        Assert.Contains("Whole", App.Lesen(Function() App.Form.ListView2.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToList()))
    End Sub

End Class
