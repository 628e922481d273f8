''' <summary>
''' Drives the folder browser tree ExpTree4 and its file list ListView5 on the shared running form.
''' A click on a folder node lists that folder's files and shows its full path in ToolStripLabel3.
''' Files dropped on the list are then copied into that folder, with one replace question for each
''' name that already exists there. The two drops depend on the folder that the click selected.
''' </summary>
<Collection("Modmanager")>
Public Class FolderBrowserTests

    Private ReadOnly App As ModmanagerFixture

    Public Sub New(ByVal Fixture As ModmanagerFixture)
        App = Fixture
    End Sub

    <Fact>
    Public Sub ClickedFolder_IsListed_AndADropIsCopiedIn_ReplacingOnlyAfterYes()
        ' The test finds "browsed" among the root's children after Expand, so the tree's root must
        ' be the Dragon Age documents folder.
        Dim sOrdner As String = ModmanagerFixture.DragonAge & "/browsed"
        Directory.CreateDirectory(sOrdner)
        File.WriteAllText(sOrdner & "/kept.txt", "old")
        ' The source folder lies outside the browsed folder, so only kept.txt is listed before the
        ' drop.
        Dim sQuelle As String = Path.Combine(ModmanagerFixture.Wurzel, "new")
        Directory.CreateDirectory(sQuelle)
        File.WriteAllText(Path.Combine(sQuelle, "kept.txt"), "new")
        File.WriteAllText(Path.Combine(sQuelle, "added.txt"), "added")

        Dim Gezeigt As String = App.Lesen(Function()
                                              Dim Wurzel As TreeNode = App.Form.ExpTree4.Nodes(0)
                                              Wurzel.Expand()
                                              Dim e As New TreeNodeMouseClickEventArgs(Wurzel.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "browsed"), MouseButtons.Left, 1, 0, 0)
                                              ' OnNodeMouseClick is protected, so it is invoked by
                                              ' reflection to raise NodeMouseClick as a real left
                                              ' click would.
                                              GetType(TreeView).GetMethod("OnNodeMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(App.Form.ExpTree4, {e})
                                              Return App.Form.ToolStripLabel3.Text & ":" & String.Join(",", App.Form.ListView5.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
                                          End Function)
        Assert.Equal(Path.GetFullPath(sOrdner) & ":kept.txt", Gezeigt)

        Dim Daten As New DataObject(DataFormats.FileDrop, New String() {Path.Combine(sQuelle, "kept.txt"), Path.Combine(sQuelle, "added.txt")})
        ' Only kept.txt clashes, so exactly one question comes up; No keeps its old content, while
        ' added.txt is copied without asking.
        Dim Meldungen As List(Of String) = App.Ausführen(Sub() App.Ablegen(App.Form.ListView5, Daten), ModmanagerFixture.Klick(DialogResult.No))

        Assert.Equal({"kept.txt already exists. Do you want to replace it?"}, Meldungen)
        Assert.Equal("old", File.ReadAllText(sOrdner & "/kept.txt"))
        ' Sorted before comparing, because the list's order is not what is being tested.
        Assert.Equal({"added.txt", "kept.txt"}, App.Lesen(Function() App.Form.ListView5.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).OrderBy(Function(s) s).ToList()))
        ' Both names now exist, so two questions come up and both get Yes; Ausführen fails if an
        ' answer goes unused.
        App.Ausführen(Sub() App.Ablegen(App.Form.ListView5, Daten), ModmanagerFixture.Klick(DialogResult.Yes), ModmanagerFixture.Klick(DialogResult.Yes))
        Assert.Equal("new", File.ReadAllText(sOrdner & "/kept.txt"))
    End Sub

End Class
