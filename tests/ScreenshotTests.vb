''' <summary>
''' Drives the screenshots tab. A click on ExpTree3's root lists that folder's images in ListView1,
''' and selecting shot.png shows it in DisplayControl. The zoom track bar resizes it, and Open With
''' and Open Folder hand the file to the shell. The shell hand-offs are checked in the log written
''' by the fixture's scripts.
''' </summary>
<Collection("Modmanager")>
Public Class ScreenshotTests

    Private ReadOnly App As ModmanagerFixture

    Public Sub New(ByVal Fixture As ModmanagerFixture)
        App = Fixture
    End Sub

    <Fact>
    Public Sub ClickedFolder_ListsItsImages_AndTheChosenOneIsShownZoomedAndHandedToTheShell()
        Dim sBild As String = ModmanagerFixture.DragonAge & "/Screenshots/shot.png"
        ' A known 40×30 size lets the zoomed size be checked exactly.
        Using Bild As New Drawing.Bitmap(40, 30)
            Bild.Save(sBild, Drawing.Imaging.ImageFormat.Png)
        End Using

        Dim Gezeigt As String() = App.Lesen(Function()
                                                App.Form.TabControl1.SelectedTab = App.Form.TabPage3
                                                Dim Knoten As TreeNode = App.Form.ExpTree3.Nodes(0)
                                                ' The handler is called directly with a left-click
                                                ' event on the root node.
                                                App.Form.ExpTree3_NodeMouseClick(App.Form.ExpTree3, New TreeNodeMouseClickEventArgs(Knoten, MouseButtons.Left, 1, 0, 0))
                                                App.Form.ListView1.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = "shot.png").Selected = True
                                                ' At 100 the test expects the image doubled: 40×30
                                                ' becomes 80×60.
                                                App.Form.trkZoom.Value = 100
                                                App.Form.OpenWithToolStripMenuItem.PerformClick()
                                                App.Form.OpenFolderToolStripMenuItem.PerformClick()
                                                ' Tag is expected to hold the path of the image
                                                ' shown.
                                                Return {CStr(App.Form.DisplayControl.Tag), App.Form.DisplayControl.Size.ToString()}
                                            End Function)

        Assert.Equal({sBild, New Drawing.Size(80, 60).ToString()}, Gezeigt)
        ' Each wait scans the whole log, so the order of these checks need not match the order of
        ' the clicks.
        ModmanagerFixture.Erwarten("RUNDLL32.EXE shell32.dll,OpenAs_RunDLL " & sBild)
        ModmanagerFixture.Erwarten("explorer /e,/select," & sBild)
    End Sub

End Class
