''' <summary>
''' Checks the first start. The fixture deletes the ini before Main runs, so the program writes it
''' with defaults built from the registry's game folder and the documents folder. It lists those
''' options by category in PropertyGridEx1. An edit made through the grid is then expected in
''' Options and in the ini.
''' </summary>
<Collection("Modmanager")>
Public Class StartTests

    Private ReadOnly App As ModmanagerFixture

    Public Sub New(ByVal Fixture As ModmanagerFixture)
        App = Fixture
    End Sub

    <Fact>
    Public Sub FirstStart_WritesTheOptionsAndListsThemByCategory()
        Dim sIni As String = File.ReadAllText(ModmanagerFixture.IniDatei)
        ' The exe path is the registry folder plus a backslash path, e.g.
        ' /tmp/RALVENOR-Modmanager.Tests/game\bin_ship\daorigins.exe.
        Assert.Contains("RALVENOR_exe=" & Path.Combine(ModmanagerFixture.Wurzel, "game") & "\bin_ship\daorigins.exe", sIni)
        Assert.Contains("automatic compatibility check=Yes", sIni)
        Assert.Contains("Dragon Age Folder=" & Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\BioWare\Dragon Age", sIni)

        Dim Zeilen As List(Of String) = App.Lesen(Function() App.Form.PropertyGridEx1.Item.Select(Function(p) p.Category & "/" & p.Name).ToList())
        Assert.Contains("Program path/RALVENOR_exe", Zeilen)
        Assert.Contains("Dragon Age: Origins/Settings Folder", Zeilen)
        ' Exactly 11 rows, so this count changes whenever an option is added or removed.
        Assert.Equal(11, Zeilen.Count)
    End Sub

    <Fact>
    Public Sub OptionEdited_IsWrittenAndFollowed_AndYesNoOffersJustThose()
        Dim Ergebnis As String() = App.Lesen(Function()
                                                 ' Selected, then set, as the grid's editor would do
                                                 ' it.
                                                 ModmanagerFixture.Bearbeiten(App.Form.PropertyGridEx1, "Program path", "RALVENOR_Toolset_exe", "/opt/toolset.exe")
                                                 ' The edited row's parent is its category and the
                                                 ' grandparent is the root, from which the other
                                                 ' category is reached.
                                                 Dim Zeile As GridItem = App.Form.PropertyGridEx1.SelectedGridItem.Parent.Parent.GridItems("RALVENOR-Modmanager Options").GridItems("automatic compatibility check")
                                                 Return {RALVENOR_Modmanager.Options.RALVENOR_Toolset, String.Join("/", Zeile.PropertyDescriptor.Converter.GetStandardValues().Cast(Of String)())}
                                             End Function)

        ' The Yes/No option's converter offers just No and Yes.
        Assert.Equal({"/opt/toolset.exe", "No/Yes"}, Ergebnis)
        ' The edit is expected in the ini right away, not only in memory.
        Assert.Contains("RALVENOR_Toolset_exe=/opt/toolset.exe", File.ReadAllLines(ModmanagerFixture.IniDatei))
    End Sub

End Class
