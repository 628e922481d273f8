''' <summary>
''' Tests the package list ListView3. Dropped .dazip and .override files are copied into their
''' folders and listed, and any other file gets one message. Ausgewählt seeds an empty .dazip,
''' refreshes the list and selects it, so that Remove, Open Folder and Open With act on it. Shell
''' hand-offs are checked in the log that the fixture's explorer and RUNDLL32 scripts append to.
''' </summary>
<Collection("Modmanager")>
Public Class PackageListTests

    Private ReadOnly App As ModmanagerFixture

    Public Sub New(ByVal Fixture As ModmanagerFixture)
        App = Fixture
    End Sub

    Private Function Pakete() As List(Of String)
        Return App.Lesen(Function() App.Form.ListView3.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToList())
    End Function

    <Fact>
    Public Sub Drop_CopiesPackagesIntoTheirFoldersAndListsThem()
        Dim sOrdner As String = Path.Combine(ModmanagerFixture.Wurzel, "downloads")
        Directory.CreateDirectory(sOrdner)
        ' Empty files are enough here: only the extension decides where each goes.
        Dim Dateien As String() = {Path.Combine(sOrdner, "dropped.dazip"), Path.Combine(sOrdner, "dropped.override"), Path.Combine(sOrdner, "notes.txt")}
        For Each sDatei As String In Dateien
            File.WriteAllText(sDatei, "")
        Next

        ' One OK answers the single rejection for notes.txt; the two packages raise no message.
        Dim Meldungen As List(Of String) = App.Ausführen(Sub() App.Ablegen(App.Form.ListView3, New DataObject(DataFormats.FileDrop, Dateien)), ModmanagerFixture.Klick(DialogResult.OK))

        Assert.Equal({"notes.txt is not a dazip or override!"}, Meldungen)
        Assert.True(File.Exists(ModmanagerFixture.DAzip & "/dropped.dazip"))
        Assert.True(File.Exists(ModmanagerFixture.Override & "/dropped.override"))
        Assert.Contains("dropped.dazip", Pakete())
        Assert.Contains("dropped.override", Pakete())
    End Sub

    ''' <summary>
    ''' Puts an empty package into the package folder, lists the folder anew and selects it.
    ''' </summary>
    Private Function Ausgewählt(ByVal sName As String) As String
        Dim sPaket As String = ModmanagerFixture.DAzip & "/" & sName
        File.WriteAllText(sPaket, "")
        App.Ausführen(Sub()
                          ' Refresh rebuilds the list so the new file appears before it is
                          ' selected.
                          App.Form.RefreshToolStripMenuItem.PerformClick()
                          ' Matched by Tag, which holds the full path; Single fails if the refresh
                          ' listed it zero or several times.
                          App.Form.ListView3.Items.Cast(Of ListViewItem)().Single(Function(i) i.Tag = sPaket).Selected = True
                      End Sub)
        Return sPaket
    End Function

    <Fact>
    Public Sub Remove_DeletesThePackage()
        Dim sPaket As String = Ausgewählt("removed.dazip")

        ' Yes confirms the removal question.
        App.Ausführen(Sub() App.Form.RemoToolStripMenuItem.PerformClick(), ModmanagerFixture.Klick(DialogResult.Yes))

        Assert.False(File.Exists(sPaket))
        Assert.DoesNotContain("removed.dazip", Pakete())
    End Sub

    <Fact>
    Public Sub OpenFolderAndOpenWith_HandThePackageToTheShell()
        Dim sPaket As String = Ausgewählt("opened.dazip")

        App.Ausführen(Sub()
                          App.Form.OpenFolderToolStripMenuItem1.PerformClick()
                          App.Form.OpenWithToolStripMenuItem1.PerformClick()
                      End Sub)

        ' The scripts run apart from the form, so Erwarten polls the log for up to ten seconds for
        ' this exact argument line.
        ModmanagerFixture.Erwarten("explorer /e,/select," & sPaket)
        ModmanagerFixture.Erwarten("RUNDLL32.EXE shell32.dll,OpenAs_RunDLL " & sPaket)
    End Sub

    <Fact>
    Public Sub ViewMenu_SetsTheListsView()
        Assert.Equal({View.Details, View.List}, App.Lesen(Function()
                                                               ' Each click's result is read before the next, so
                                                               ' the pair shows Details, then List.
                                                               App.Form.DetailsToolStripMenuItem.PerformClick()
                                                               Dim Ansicht As View = App.Form.ListView3.View
                                                               App.Form.ListToolStripMenuItem.PerformClick()
                                                               Return {Ansicht, App.Form.ListView3.View}
                                                           End Function))
    End Sub

End Class
