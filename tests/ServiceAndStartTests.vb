''' <summary>
''' Tests the service tab TabPage4 against stub service files in the SERVICE_STUB_DIR folder that
''' the fixture set, and the start menu when no game is installed. Button1 looks up the service
''' named in TextBox9 and starts it if stopped, adding a DataGridView1 row before and after. Its
''' status goes to Label21 and ToolStripStatusLabel3. A missing service or game ends in one message
''' box.
''' </summary>
<Collection("Modmanager")>
Public Class ServiceAndStartTests

    Private ReadOnly App As ModmanagerFixture

    Public Sub New(ByVal Fixture As ModmanagerFixture)
        App = Fixture
    End Sub

    <Fact>
    Public Sub ServiceTab_StartsAStoppedServiceAndShowsBothRows()
        Dim sDienst As String = Path.Combine(Environment.GetEnvironmentVariable("SERVICE_STUB_DIR"), "DAUpdaterSvc")
        ' Stopped, with Stop and Shutdown lines; the test expects the row's three flags as False
        ' True True.
        File.WriteAllLines(sDienst, {"Stopped", "Stop", "Shutdown"})

        Dim Zeilen As List(Of String) = App.Lesen(Function()
                                                      App.Form.TabControl1.SelectedTab = App.Form.TabPage4
                                                      ' Cleared so only the rows of this click are
                                                      ' compared.
                                                      App.Form.DataGridView1.Rows.Clear()
                                                      App.Form.Button1.PerformClick()
                                                      ' Each row's cells are joined with spaces, then the
                                                      ' two status texts are added at the end.
                                                      Return App.Form.DataGridView1.Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Join(" ", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.Value))).Concat({App.Form.Label21.Text, App.Form.ToolStripStatusLabel3.Text}).ToList()
                                                  End Function)

        Assert.Equal({"Stopped False True True", "Running False True True", "Running", "Running"}, Zeilen)
        Assert.Equal("Running", File.ReadAllLines(sDienst)(0))
    End Sub

    <Fact>
    Public Sub ServiceTab_MissingServiceShowsTheMessage()
        Dim Meldungen As List(Of String) = App.Ausführen(Sub()
                                                            App.Form.TabControl1.SelectedTab = App.Form.TabPage4
                                                            App.Form.TextBox9.Text = "NoSuchSvc"
                                                            App.Form.Button1.PerformClick()
                                                            ' The name is put back, so later tests on the shared
                                                            ' form find the field as before.
                                                            App.Form.TextBox9.Text = "DAUpdaterSvc"
                                                        End Sub, ModmanagerFixture.Klick(DialogResult.OK))

        Assert.Contains("NoSuchSvc", Meldungen.Single())
    End Sub

    <Fact>
    Public Sub StartMenu_GameThatIsNotThereShowsTheError()
        ' The registry points the game at Wurzel/game, which the fixture never creates, so
        ' starting is expected to fail with a message starting "Fehler!".
        Dim Meldungen As List(Of String) = App.Ausführen(Sub() App.Form.ToolStripMenuItem1.PerformClick(), ModmanagerFixture.Klick(DialogResult.OK))

        Assert.StartsWith("Fehler!", Meldungen.Single())
    End Sub

End Class
