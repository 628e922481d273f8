Imports System.ComponentModel
Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Xml

Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

#Region "TsCombobox"
    ''' <summary>
    ''' Maps each of the fifteen fixed texts of the combo box to a code from 0 to 14 and hands it to
    ''' lade_Mods. The texts come in groups of three (all, dazip's, override's) for each of five
    ''' scopes, so code 4 is "show installed dazip's". A text that is not in the list calls nothing,
    ''' and the list keeps what it showed. Other handlers call this method directly with
    ''' EventArgs.Empty to apply the current choice again after files change.
    ''' </summary>
    Private Sub ToolStripComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged
        'Filter nach Typ des Mods

        If ToolStripComboBox1.Text = "show all" Then
            lade_Mods(0)
        ElseIf ToolStripComboBox1.Text = "show dazip's" Then
            lade_Mods(1)
        ElseIf ToolStripComboBox1.Text = "show override's" Then
            lade_Mods(2)
        ElseIf ToolStripComboBox1.Text = "show all installed" Then
            lade_Mods(3)
        ElseIf ToolStripComboBox1.Text = "show installed dazip's" Then
            lade_Mods(4)
        ElseIf ToolStripComboBox1.Text = "show installed override's" Then
            lade_Mods(5)
        ElseIf ToolStripComboBox1.Text = "show all not installed" Then
            lade_Mods(6)
        ElseIf ToolStripComboBox1.Text = "show not installed dazip's" Then
            lade_Mods(7)
        ElseIf ToolStripComboBox1.Text = "show not installed override's" Then
            lade_Mods(8)
        ElseIf ToolStripComboBox1.Text = "show all newer versions" Then
            lade_Mods(9)
        ElseIf ToolStripComboBox1.Text = "show dazip's newer versions" Then
            lade_Mods(10)
        ElseIf ToolStripComboBox1.Text = "show override's newer versions" Then
            lade_Mods(11)
        ElseIf ToolStripComboBox1.Text = "show all older versions" Then
            lade_Mods(12)
        ElseIf ToolStripComboBox1.Text = "show dazip's older versions" Then
            lade_Mods(13)
        ElseIf ToolStripComboBox1.Text = "show override's older versions" Then
            lade_Mods(14)
        End If

    End Sub
#End Region

#Region "Override"

    ''' <summary>
    ''' Shows the details of the override row that was clicked. With Resume Next, a missing settings
    ''' file or a row with no matching item leaves the detail controls as they were.
    ''' </summary>
    Private Sub ListView4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView4.SelectedIndexChanged
        On Error Resume Next
        Dim itemindex As Integer
        ' Code throughout this part treats -1 from ListView_GetItemIndex as "no row selected".
        itemindex = Me.ListView_GetItemIndex(Me.ListView4)
        Call overridexml_auslesen(itemindex)
    End Sub


    ''' <summary>
    ''' Searches the installed-override list file for the OverrideItem whose Name attribute equals
    ''' the row text, and copies its seven known children into the detail controls. The rows come
    ''' from each item's first child (see overrideXML_einlesen), so a match needs the Name attribute
    ''' and that first child to hold the same text. The override creator writes them that way,
    ''' because both come from the title box.
    ''' </summary>
    Private Sub overridexml_auslesen(ByVal lv_item_Index As Integer)
        On Error Resume Next
        Dim DokumentOverride As String
        ' mySettings is the folder that every reader and writer of this list file in this class
        ' uses.
        DokumentOverride = mySettings & "\DAModmanager_Override.xml"
        Dim childNode As XmlNode
        Dim doc As New XmlDocument
        doc.Load(DokumentOverride)

        Dim configNodes As XmlNodeList = doc.SelectNodes("/OverrideList/OverrideItem")


        Dim node As XmlNode
        ' At -1 nothing is selected, and the detail controls keep their old text.
        If lv_item_Index > -1 Then
            For Each node In configNodes
                For Each childNode In node
                    ' The name test sits inside the child loop, so it runs once for each child. A
                    ' child whose name is not one of the seven is passed over. If two items share
                    ' the name, the values of the later one overwrite the earlier.
                    If node.Attributes.GetNamedItem("Name").Value = ListView4.Items.Item(lv_item_Index).Text Then
                        If childNode.Name = "Title" Then
                            ' ListView3_SelectedIndexChanged fills the same labels and text box,
                            ' so they show whichever list was clicked last.
                            Me.Label8.Text = childNode.InnerText
                        End If
                        If childNode.Name = "Description" Then
                            Me.TextBox1.Text = childNode.InnerText
                        End If
                        If childNode.Name = "URL" Then
                            Me.LinkLabel1.Text = childNode.InnerText
                        End If
                        If childNode.Name = "ReleaseDate" Then
                            Me.Label10.Text = childNode.InnerText
                        End If
                        If childNode.Name = "Version" Then
                            Me.Label9.Text = childNode.InnerText
                        End If
                        If childNode.Name = "GameVersion" Then
                            Me.Label11.Text = childNode.InnerText
                        End If
                        If childNode.Name = "Publisher" Then
                            Me.Label12.Text = childNode.InnerText
                        End If
                    End If
                Next
            Next
        End If

    End Sub

    ''' <summary>
    ''' Keeps the single column as wide as the list, so no horizontal scrolling is needed.
    ''' </summary>
    Private Sub ListView4_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView4.Resize
        CH_installed_override.Width = ListView4.Width
    End Sub

    ''' <summary>
    ''' Installs dropped .override files, or the package of a row dragged from ListView3.
    ''' </summary>
    Private Sub ListView4_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView4.DragDrop
        ' Collects the paths to install. A row dragged from ListView3 gives one path, its Tag. A
        ' drop from the file system gives the FileDrop list.
        Dim Contents() As String
        ' ListView3_ItemDrag puts the ListViewItem itself into the drag data. Its Tag holds the
        ' package path, as the other ListView3 handlers read it.
        If e.Data.GetDataPresent("System.Windows.Forms.ListViewItem", False) Then
            Contents = New String() {CType(e.Data.GetData("System.Windows.Forms.ListViewItem"), ListViewItem).Tag}
        Else
            Contents = e.Data.GetData(DataFormats.FileDrop)
        End If
        For Each DD_Datei As String In Contents
            If Path.GetExtension(DD_Datei) = ".override" Then
                ' Every file gets its own question, so dropping three files asks three times. A No
                ' skips only that file.
                If MsgBox("Do you really want to install " & Path.GetFileName(DD_Datei) & " ?", MsgBoxStyle.YesNo, "Install") = MsgBoxResult.Yes Then
                    Call override_install(DD_Datei)
                End If
            Else
                MsgBox(Path.GetFileName(DD_Datei) & " is not an override!", MsgBoxStyle.Critical)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Installs one .override package unless an item with the same Name is already listed. The
    ''' steps are: unpack to a temp folder, copy its tree under the user's documents, append the
    ''' manifest's item to the installed-override list file, delete the temp folder, then rebuild
    ''' ListView4. Under Resume Next a failing step does not stop the later ones, and the Err check
    ''' below reports the error afterwards.
    ''' </summary>
    Sub override_install(ByVal sfullPath As String)
        On Error Resume Next
        ' Mode 0 is the name-only check: any installed item with the package's Name counts,
        ' whatever its version.
        If prüfen_ob_override_vorhanden(sfullPath, 0) = False Then
            Me.Cursor = Cursors.WaitCursor
            Dim xmldokument_ziel As XmlDocument
            Dim xmldokument_quelle As XmlDocument
            Dim DokZiel As String = mySettings & "\DAModmanager_Override.xml"
            ' Manifest.xml must sit at the root of the package, which is where the override
            ' creator's CreateZip puts it.
            Dim DokQuelle As String = myTemp & "\DAMM_unzip_folder\Manifest.xml"
            Dim nodeImportTarget As XmlNode
            ' Unpacks next to anything already in that folder. The Directory.Delete after the list
            ' is saved removes the folder again.
            zip_entpacken(sfullPath, myTemp & "\DAMM_unzip_folder")

            ' The package's top folder mirrors the layout under MyDocuments. A file the creator
            ' stored at ...\packages\core\override\<title>\x therefore lands at the matching path
            ' there.
            CopyTreeWithFiles(myTemp & "\DAMM_unzip_folder\BioWare", MyDocuments & "\BioWare")
            xmldokument_ziel = New XmlDocument()
            xmldokument_ziel.Load(DokZiel)
            xmldokument_quelle = New XmlDocument()
            xmldokument_quelle.Load(DokQuelle)
            ' Only the FirstChild of the manifest root is taken, so a manifest with several items
            ' records only the first. ImportNode with True copies the node and all its descendants
            ' into the target document. A node must belong to that document before AppendChild
            ' accepts it.
            nodeImportTarget = xmldokument_ziel.ImportNode(xmldokument_quelle.DocumentElement.FirstChild, True)
            xmldokument_ziel.DocumentElement.AppendChild(nodeImportTarget)
            ' The file is saved before the list is read again, so overrideXML_einlesen already
            ' sees the new item.
            xmldokument_ziel.Save(DokZiel)

            Directory.Delete(myTemp & "\DAMM_unzip_folder", True)
            ' Resume Next has passed over any failed step above: tell the user.
            If Err.Number <> 0 Then MsgBox("An error occurred while installing " & Path.GetFileName(sfullPath) & Environment.NewLine & Err.Description, MsgBoxStyle.Critical)
            ' AppendChild put the new item last under the root, so after the rebuild it is the
            ' last row of ListView4.
            Call overrideXML_einlesen()
            'compatibilitycheck
            If Options.automatic_compatibility_check = "Yes" Then
                ' Count - 1 is the index of that last row, which is the override just installed.
                override_comp_check.CheckForCompatibility(ListView4.Items.Count - 1)
            End If
            Me.LV_SelectFocus(Me.ListView4, ListView4.Items.Count, True)
            Me.Cursor = Cursors.Default
        Else
            MsgBox("Override is already installed", MsgBoxStyle.Information)
        End If
    End Sub

    ''' <summary>
    ''' Extracts every entry of the zip under zielOrdner and rebuilds its folders. Each target is
    ''' resolved to a full path, and an entry whose path leaves the base folder is skipped without a
    ''' message. With base C:\T\, the entry "a/b.txt" becomes C:\T\a\b.txt and is written, while
    ''' "../x" resolves to C:\x and is skipped.
    ''' </summary>
    Private Sub zip_entpacken(ByVal zipPfad As String, ByVal zielOrdner As String)
        Dim basis As String = Path.GetFullPath(zielOrdner).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        Using zf As New ZipFile(zipPfad)
            For Each entry As ZipEntry In zf
                Dim ziel As String = Path.GetFullPath(Path.Combine(basis, entry.Name))
                ' Case is ignored, as it is in Windows paths, so a different spelling of the same
                ' folder still matches.
                If Not ziel.StartsWith(basis, StringComparison.OrdinalIgnoreCase) Then
                    Continue For
                End If
                If entry.IsDirectory Then
                    Directory.CreateDirectory(ziel)
                ElseIf entry.IsFile Then
                    ' Creating the parent folder covers zips that list files without separate
                    ' directory entries.
                    Directory.CreateDirectory(Path.GetDirectoryName(ziel))
                    Using eingabe As Stream = zf.GetInputStream(entry)
                        ' File.Create replaces an existing file of that name.
                        Using ausgabe As FileStream = File.Create(ziel)
                            eingabe.CopyTo(ausgabe)
                        End Using
                    End Using
                End If
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Rebuilds ListView4 from the installed-override list file: one row for each child of the
    ''' root, with the text of that child's first element and image 5. ItemChecked_aktiv is False
    ''' while the rows are added and set True afterwards.
    ''' </summary>
    Public Sub overrideXML_einlesen()

        Dim DokumentOverride As String = mySettings & "\DAModmanager_Override.xml"
        Dim docOverride As New XmlDocument

        Try
            ' Load throws before the list is cleared, so on either caught error ListView4 keeps
            ' its previous rows.
            docOverride.Load(DokumentOverride)

            ItemChecked_aktiv = False

            Me.ListView4.BeginUpdate()
            Me.ListView4.Items.Clear()
            For Each Override_Item In docOverride.DocumentElement.ChildNodes
                Dim OverrideItem As New ListViewItem
                ' For files written by the override creator, the first child is Title. It equals
                ' the Name attribute that the detail lookup matches, and the uninstall compares
                ' against this same first-child text.
                OverrideItem.Text = Override_Item.FirstChild.InnerText
                OverrideItem.ImageIndex = 5

                Me.ListView4.Items.Add(OverrideItem)

            Next
            Me.ListView4.EndUpdate()

            ItemChecked_aktiv = True
        Catch ex As FileNotFoundException

            ' Retry calls this method again, so every further Retry adds one more call level.
            ' Abort closes the form. Ignore only warns.
            Dim result As DialogResult = MessageBox.Show("An error occurred while reading the DAModmanager_Override.xml" & Environment.NewLine _
                & ex.Message, "Info", MessageBoxButtons.AbortRetryIgnore)
            If result = Windows.Forms.DialogResult.Ignore Then
                MsgBox("RALVENOR-Modmanager will not work properly!", MsgBoxStyle.Critical)
            ElseIf result = Windows.Forms.DialogResult.Retry Then
                Call overrideXML_einlesen()
            ElseIf result = Windows.Forms.DialogResult.Abort Then

                Me.Close()

            End If
            Exit Sub
        Catch ex As XmlException
            ' A file that is not well-formed XML lands here. Yes tries a repair and reads again,
            ' No only warns, and Cancel closes the form.
            Dim result As DialogResult = MessageBox.Show("An error occurred while reading the DAModmanager_Override.xml" & Environment.NewLine _
                & ex.Message & Environment.NewLine & "they want the file repair?", "Info", MessageBoxButtons.YesNoCancel)

            If result = Windows.Forms.DialogResult.Yes Then

                ' This path is built from the MyDocuments folder, not from mySettings. It names
                ' the same file only when mySettings points at that settings folder.
                Repar_xml(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\BioWare\Dragon Age\Settings\DAModmanager_Override.xml")
                ' If the repaired file still fails to parse, the question comes back, one call
                ' level deeper each time.
                Call overrideXML_einlesen()

            ElseIf result = Windows.Forms.DialogResult.No Then
                MsgBox("RALVENOR-Modmanager will not work properly!", MsgBoxStyle.Critical)
            ElseIf result = Windows.Forms.DialogResult.Cancel Then
                Me.Close()

            End If

            Exit Sub
        End Try
    End Sub

#End Region

#Region "Override Control Menü"

    ''' <summary>
    ''' After a Yes, every list item whose first child's text equals the row text is removed from
    ''' the list file, and its files are removed from the game folders. A folder named after the
    ''' override directly in either override folder is deleted whole. When there is no such folder,
    ''' each name in its FileList is deleted from both folders.
    ''' </summary>
    Private Sub UninstallToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UninstallToolStripMenuItem1.Click
        On Error Resume Next
        Dim slvitem_index As Integer = Me.ListView_GetItemIndex(Me.ListView4)
        If slvitem_index > -1 Then
            Dim antwort As MsgBoxResult = MsgBox("Do you really want to uninstall " & ListView4.Items(slvitem_index).Text & " ?", MsgBoxStyle.YesNo, "Uninstall")
            If antwort = MsgBoxResult.Yes Then


                Dim node As XmlNode
                Dim fildnode As XmlNode
                Dim configNodes As XmlNodeList
                ' Count runs over all children of the FileList in order, so File_n matches only
                ' while the elements stand in the order the creator writes them. With File_0 then
                ' File_1, Count gives 0 and 1 and both match. With File_1 first, neither matches.
                Dim Count As Integer = 0
                Dim modname As String = ListView4.Items(slvitem_index).Text
                Dim override_xml As String
                override_xml = mySettings & "\DAModmanager_Override.xml"

                Dim Xmldoc As New XmlDocument
                Xmldoc.Load(override_xml)
                configNodes = Xmldoc.SelectNodes("/OverrideList/OverrideItem")

                For Each node In configNodes
                    If node.ChildNodes.Item(0).InnerText = modname Then

                        ' The folder carries the row text as its name, so the title "MyMod" is
                        ' looked for as ...\override\MyMod in both the single-player module folder
                        ' and the core package folder.
                        Dim symblinkdir1 As New DirectoryInfo(myDragonAge & "\modules\Single Player\override\" & modname)
                        Dim symblinkdir2 As New DirectoryInfo(myDragonAge & "\packages\core\override\" & modname)
                        ' Only a folder inside an override folder is the override's own.
                        Dim bOrdner1 As Boolean = symblinkdir1.Exists AndAlso IsInsideFolder(myDragonAge & "\modules\Single Player\override", symblinkdir1.FullName)
                        Dim bOrdner2 As Boolean = symblinkdir2.Exists AndAlso IsInsideFolder(myDragonAge & "\packages\core\override", symblinkdir2.FullName)
                        If bOrdner1 Or bOrdner2 Then


                            If bOrdner1 Then
                                Directory.Delete(symblinkdir1.FullName, True)
                            End If
                            If bOrdner2 Then
                                Directory.Delete(symblinkdir2.FullName, True)
                            End If
                        Else
                            Dim override_folder_pfad As String = myDragonAge & "\modules\Single Player\override\"
                            Dim override_folder_pfad_core As String = myDragonAge & "\packages\core\override\"

                            For Each fildnode In node
                                If fildnode.Name = "FileList" Then
                                    For Each fileNode As XmlNode In fildnode
                                        If fileNode.Name = "File_" & Count Then
                                            ' Each listed name is tried in both folders. A file
                                            ' that exists in only one of them is deleted there,
                                            ' and a missing one is skipped.
                                            If IsInsideFolder(override_folder_pfad, override_folder_pfad & fileNode.InnerText) AndAlso System.IO.File.Exists(override_folder_pfad & fileNode.InnerText) Then
                                                System.IO.File.Delete(override_folder_pfad & fileNode.InnerText)
                                            End If
                                            If IsInsideFolder(override_folder_pfad_core, override_folder_pfad_core & fileNode.InnerText) AndAlso System.IO.File.Exists(override_folder_pfad_core & fileNode.InnerText) Then
                                                System.IO.File.Delete(override_folder_pfad_core & fileNode.InnerText)
                                            End If
                                        End If
                                        ' The count goes up for every child, matched or not, so it
                                        ' stays equal to the child's position.
                                        Count = Count + 1
                                    Next
                                End If

                            Next

                        End If

                        ' For each match the item is removed and the file saved, then ListView4 is
                        ' rebuilt from the saved file.
                        node.ParentNode.RemoveChild(node)
                        Xmldoc.Save(override_xml)

                        Call overrideXML_einlesen()

                        Me.LV_SelectFocus(Me.ListView4, ListView4.Items.Count, True)
                    End If

                Next


            End If

        End If

    End Sub

    ''' <summary>
    ''' The index is -1 when no row is selected. The context menu's Opening handler disables this
    ''' entry in that case.
    ''' </summary>
    Private Sub CheckForCompatibilityToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckForCompatibilityToolStripMenuItem.Click
        override_comp_check.CheckForCompatibility(Me.ListView_GetItemIndex(Me.ListView4))
    End Sub

    ''' <summary>
    ''' Opens the configuration dialog for the selected override. The core package folder is used
    ''' when it holds OverrideConfig.xml; otherwise the single-player module folder is used. The
    ''' folder is set on the dialog before ShowDialog.
    ''' </summary>
    Private Sub ToolStripMenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem9.Click
        On Error Resume Next
        Dim itemindex As Integer = Me.ListView_GetItemIndex(Me.ListView4)
        If itemindex > -1 Then
            Dim Override_Config As New OverrideConfig
            Override_Config.sOverridePath = myDragonAge & "\packages\core\override\" & ListView4.Items.Item(itemindex).Text
            If Not IO.File.Exists(Override_Config.sOverridePath & "\OverrideConfig.xml") Then
                Override_Config.sOverridePath = myDragonAge & "\modules\Single Player\override\" & ListView4.Items.Item(itemindex).Text
            End If
            ' The dialog runs modally, and its result is not read.
            Override_Config.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Sets which context-menu entries are enabled for the selected override. The configuration
    ''' entry is enabled only when OverrideConfig.xml exists in one of the two folders, checked in
    ''' the same order ToolStripMenuItem9_Click uses. With no row selected, reading Items(-1) raises
    ''' an error that Resume Next passes over, and the -1 branch then disables all three entries.
    ''' </summary>
    Private Sub CMS_overrid_installed_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMS_overrid_installed.Opening
        On Error Resume Next
        Dim itemindex As Integer
        itemindex = Me.ListView_GetItemIndex(Me.ListView4)

        Dim Folder_ModData_core As String = myDragonAge & "\packages\core\override\" & ListView4.Items.Item(itemindex).Text
        Dim Folder_ModData As String = myDragonAge & "\modules\Single Player\override\" & ListView4.Items.Item(itemindex).Text
        If itemindex = -1 Then
            UninstallToolStripMenuItem1.Enabled = False
            CheckForCompatibilityToolStripMenuItem.Enabled = False
            ToolStripMenuItem9.Enabled = False
        Else
            UninstallToolStripMenuItem1.Enabled = True
            CheckForCompatibilityToolStripMenuItem.Enabled = True
            If IO.File.Exists(Folder_ModData_core & "\OverrideConfig.xml") Then
                ToolStripMenuItem9.Enabled = True
            ElseIf IO.File.Exists(Folder_ModData & "\OverrideConfig.xml") Then
                ToolStripMenuItem9.Enabled = True
            Else
                ToolStripMenuItem9.Enabled = False
            End If

        End If

    End Sub

#End Region

#Region "Files Control Menü"

    ''' <summary>
    ''' Open, install and remove are enabled only while a package row is selected.
    ''' </summary>
    Private Sub CMS_dazip_folder_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMS_dazip_folder.Opening
        On Error Resume Next
        Dim itemindex As Integer
        itemindex = Me.ListView_GetItemIndex(Me.ListView3)
        If itemindex = -1 Then
            OpenFolderToolStripMenuItem1.Enabled = False
            InstallToolStripMenuItem.Enabled = False
            RemoToolStripMenuItem.Enabled = False
        Else
            OpenFolderToolStripMenuItem1.Enabled = True
            InstallToolStripMenuItem.Enabled = True
            RemoToolStripMenuItem.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' One handler serves two menu entries and tells them apart by sender. explorer
    ''' /e,/select,"path" opens the package's folder with the file marked. The quotes keep a path
    ''' that contains spaces together as one argument.
    ''' </summary>
    Private Sub OpenFolderToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenFolderToolStripMenuItem1.Click, OpenWithToolStripMenuItem1.Click
        On Error Resume Next
        Dim itemindex As Integer = Me.ListView_GetItemIndex(Me.ListView3)
        If itemindex = -1 Then
        ElseIf sender Is OpenFolderToolStripMenuItem1 Then
            Shell("explorer /e,/select,""" & Me.ListView3.Items.Item(itemindex).Tag & """", AppWinStyle.NormalFocus)
        Else
            Call ShowFileOpenWithDlg(Me.ListView3.Items.Item(itemindex).Tag)
        End If
    End Sub

    ''' <summary>
    ''' One handler serves the four view entries. Any sender that is not one of the first three gets
    ''' Details.
    ''' </summary>
    Private Sub View_ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LargeIconToolStripMenuItem.Click, SmallIconToolStripMenuItem.Click, ListToolStripMenuItem.Click, DetailsToolStripMenuItem.Click
        If sender Is LargeIconToolStripMenuItem Then
            ListView3.View = View.LargeIcon
        ElseIf sender Is SmallIconToolStripMenuItem Then
            ListView3.View = View.SmallIcon
        ElseIf sender Is ListToolStripMenuItem Then
            ListView3.View = View.List
        Else
            ListView3.View = View.Details
        End If
    End Sub

    ''' <summary>
    ''' Reads the add-in and override lists again, then applies the current filter by calling the
    ''' combo handler directly.
    ''' </summary>
    Private Sub RefreshToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshToolStripMenuItem.Click
        Call AddinXML_einlesen()
        Call overrideXML_einlesen()
        Call ToolStripComboBox1_SelectedIndexChanged(ToolStripComboBox1, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Starts dragging a package onto the lists of installed add-ins and overrides.
    ''' </summary>
    Private Sub ListView3_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles ListView3.ItemDrag
        ' The item is dragged with Move. ListView4_DragDrop reads the ListViewItem back out of
        ' this drag data.
        ListView3.DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub

    ''' <summary>
    ''' Shared by ListView3 and ListView5. Only file-system drops are accepted, shown as Copy. Any
    ''' other data, including a row dragged out of ListView3, shows None.
    ''' </summary>
    Private Sub ListView3_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView3.DragEnter, ListView5.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Copies dropped packages into their folders and lists them with the filter shown.
    ''' </summary>
    Private Sub ListView3_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView3.DragDrop
        ' Each file is sorted by its extension into the dazip or override folder from Options. A
        ' file of the same name there is replaced without asking, because the overwrite flag is
        ' True. Any other file type is refused with a message.
        For Each DD_Datei As String In e.Data.GetData(DataFormats.FileDrop)
            If Path.GetExtension(DD_Datei) = ".dazip" Then
                File.Copy(DD_Datei, Options.myDAzip & "\" & Path.GetFileName(DD_Datei), True)
            ElseIf Path.GetExtension(DD_Datei) = ".override" Then
                File.Copy(DD_Datei, Options.myOverride & "\" & Path.GetFileName(DD_Datei), True)
            Else
                MsgBox(Path.GetFileName(DD_Datei) & " is not a dazip or override!", MsgBoxStyle.Critical)
            End If
        Next
        ' Applies the current filter again, so the copied packages appear.
        Call ToolStripComboBox1_SelectedIndexChanged(ToolStripComboBox1, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then installs the selected package with the routine for its
    ''' extension.
    ''' </summary>
    Private Sub InstallToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InstallToolStripMenuItem.Click
        On Error Resume Next
        Dim itemindex As Integer
        Dim FileExtension As String
        Dim sFileName As String
        Dim sfullPath As String

        itemindex = Me.ListView_GetItemIndex(Me.ListView3)
        ' With no row selected, Items(-1) raises an error that Resume Next passes over, and the -1
        ' test below then does nothing.
        sfullPath = Me.ListView3.Items.Item(itemindex).Tag

        sFileName = IO.Path.GetFileName(sfullPath)
        FileExtension = IO.Path.GetExtension(sfullPath)


        If itemindex = -1 Then
        Else
            If FileExtension = ".dazip" Then

                Dim antwort As MsgBoxResult = MsgBox("Do you really want to install " & sFileName & " ?", MsgBoxStyle.YesNo, "Install")
                If antwort = MsgBoxResult.Yes Then
                    dazip_install(sfullPath)
                End If
            ElseIf FileExtension = ".override" Then

                Dim antwort As MsgBoxResult = MsgBox("Do you really want to install " & sFileName & " ?", MsgBoxStyle.YesNo, "Install")
                If antwort = MsgBoxResult.Yes Then
                    override_install(sfullPath)
                End If
            Else
                MsgBox(sFileName & " is not a dazip or override!", MsgBoxStyle.Critical)

            End If
        End If

    End Sub

    ''' <summary>
    ''' Deletes the selected package file from disk after a Yes. It then calls lade_Mods(0), the
    ''' code used by "show all"; the combo text is not changed.
    ''' </summary>
    Private Sub RemoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoToolStripMenuItem.Click
        On Error Resume Next
        Dim itemindex As Integer
        Dim sfullPath As String
        Dim sFileName As String
        itemindex = Me.ListView_GetItemIndex(Me.ListView3)
        sfullPath = Me.ListView3.Items.Item(itemindex).Tag
        sFileName = IO.Path.GetFileName(sfullPath)
        If itemindex = -1 Then
        Else
            Dim antwort As MsgBoxResult = MsgBox("Do you really want to delete " & sFileName & " ?", MsgBoxStyle.YesNo, "Delete")
            If antwort = MsgBoxResult.Yes Then
                System.IO.File.Delete(sfullPath)
                Call lade_Mods(0)
            End If
        End If

    End Sub
#End Region

#Region "Selektion und Anzeige Controls"
    ''' <summary>
    ''' Shows the manifest of the selected package, read straight out of the zip without unpacking.
    ''' A .dazip manifest gives Title, Description, URL and Publisher from DefaultText attributes
    ''' and the other fields from element text. A .override manifest uses element text for all
    ''' seven, the same layout as the installed list. When the manifest has several items, the
    ''' values of the last one stay.
    ''' </summary>
    Private Sub ListView3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView3.SelectedIndexChanged
        On Error Resume Next

        Dim itemindex As Integer
        Dim sfullPath As String
        Dim FileExtension As String
        Dim sFileName As String
        itemindex = Me.ListView_GetItemIndex(Me.ListView3)
        sfullPath = Me.ListView3.Items.Item(itemindex).Tag
        sFileName = IO.Path.GetFileName(sfullPath)
        FileExtension = IO.Path.GetExtension(sfullPath)

        If itemindex = -1 Then
        Else
            If FileExtension = ".dazip" Then
                Dim configNodes As XmlNodeList
                Dim node As XmlNode
                Dim childNode As XmlNode
                Dim docOverride As New XmlDocument
                ' xml_aus_zip_Lesen returns "" when the package has no Manifest.xml. LoadXml then
                ' raises, Resume Next moves on, and the empty document gives no nodes, so the
                ' labels keep their text.
                docOverride.LoadXml(xml_aus_zip_Lesen(sfullPath))
                configNodes = docOverride.SelectNodes("/Manifest/AddInsList/AddInItem")
                For Each node In configNodes

                    For Each childNode In node
                        If childNode.Name = "Title" Then
                            Dim sTitle As String = childNode.Attributes.GetNamedItem("DefaultText").Value
                            Me.Label8.Text = sTitle
                        End If
                        If childNode.Name = "Description" Then
                            Dim sDescription As String = childNode.Attributes.GetNamedItem("DefaultText").Value
                            Me.TextBox1.Text = sDescription
                        End If
                        If childNode.Name = "URL" Then
                            Dim sURL As String = childNode.Attributes.GetNamedItem("DefaultText").Value
                            Me.LinkLabel1.Text = sURL
                        End If
                        If childNode.Name = "ReleaseDate" Then
                            Me.Label10.Text = childNode.InnerText
                        End If
                        If childNode.Name = "Version" Then
                            Me.Label9.Text = childNode.InnerText
                        End If
                        If childNode.Name = "GameVersion" Then
                            Me.Label11.Text = childNode.InnerText
                        End If
                        If childNode.Name = "Publisher" Then
                            Dim sPublisher As String = childNode.Attributes.GetNamedItem("DefaultText").Value
                            Me.Label12.Text = sPublisher
                        End If
                    Next
                Next
            ElseIf FileExtension = ".override" Then

                Dim configNodes As XmlNodeList
                Dim node As XmlNode
                Dim childNode As XmlNode
                Dim docOverride As New XmlDocument
                docOverride.LoadXml(xml_aus_zip_Lesen(sfullPath))
                configNodes = docOverride.SelectNodes("/OverrideList/OverrideItem")
                For Each node In configNodes

                    For Each childNode In node
                        If childNode.Name = "Title" Then
                            Me.Label8.Text = childNode.InnerText
                        End If
                        If childNode.Name = "Description" Then
                            Me.TextBox1.Text = childNode.InnerText
                        End If
                        If childNode.Name = "URL" Then
                            Me.LinkLabel1.Text = childNode.InnerText
                        End If
                        If childNode.Name = "ReleaseDate" Then
                            Me.Label10.Text = childNode.InnerText
                        End If
                        If childNode.Name = "Version" Then
                            Me.Label9.Text = childNode.InnerText
                        End If
                        If childNode.Name = "GameVersion" Then
                            Me.Label11.Text = childNode.InnerText
                        End If
                        If childNode.Name = "Publisher" Then
                            Me.Label12.Text = childNode.InnerText
                        End If
                    Next
                Next

            End If
        End If

    End Sub

    ''' <summary>
    ''' Reads the Name and Version of the .dazip's AddInItem and the Version of the installed
    ''' AddIns.xml item of that Name. Mode 0 checks the name only. Mode 1 is True when the package
    ''' is newer and mode 2 when it is older, both judged by Version_vergleichen(package,
    ''' installed).
    ''' </summary>
    Public Function prüfen_ob_addin_vorhanden(ByVal sDatei As String, Optional ByVal sVersionscheck As Integer = 0) As Boolean
        On Error Resume Next
        Dim DokumentOverride As String = mySettings & "\AddIns.xml"
        Dim xmlDok As New XmlDocument
        Dim sModName As String = ""
        Dim sansModName As String = ""
        Dim sModVersion As String = ""
        Dim sansModVersion As String = ""
        ' Zu Beginn als "Nein - nicht installiert" annehmen...
        Dim bGefunden As Boolean = False

        Dim xmlDokZip As New XmlDocument
        xmlDokZip.LoadXml(xml_aus_zip_Lesen(sDatei))
        Dim configNodes As XmlNodeList = xmlDokZip.SelectNodes("/Manifest/AddInsList/AddInItem")
        Dim addInItem As XmlNode
        ' When the manifest has several items, the name and version of the last one are used.
        For Each addInItem In configNodes

            sModName = addInItem.Attributes.GetNamedItem("Name").Value
            For Each childNode As XmlNode In addInItem
                If childNode.Name = "Version" Then
                    sModVersion = childNode.InnerText
                End If
            Next
        Next

        xmlDok.Load(DokumentOverride)
        Dim configNodes_AddIns As XmlNodeList = xmlDok.SelectNodes("/AddInsList/AddInItem")
        ' When several installed items share the name, the version of the last one is kept.
        For Each addInItem_ansIns As XmlNode In configNodes_AddIns

            If addInItem_ansIns.Attributes.GetNamedItem("Name").Value = sModName Then

                sansModName = addInItem_ansIns.Attributes.GetNamedItem("Name").Value

                For Each childNode_ansIns As XmlNode In addInItem_ansIns

                    If childNode_ansIns.Name = "Version" Then
                        sansModVersion = childNode_ansIns.InnerText
                    End If
                Next
            End If
        Next

        'Soll nur Name geprüft werden?
        If sVersionscheck = 0 Then

            'Nur Namensprüfung
            If sansModName = sModName Then
                bGefunden = True
            Else
                bGefunden = False
            End If

            'Soll die angegebene Datei zum installierten Mod in EINER höheren Version geprüft werden?
        ElseIf sVersionscheck = 1 Then

            If sansModName = sModName Then

                ' For example, package 1.10 against installed 1.9 compares as greater than 0, so
                ' the result is True.
                If Version_vergleichen(sModVersion, sansModVersion) > 0 Then
                    bGefunden = True
                Else
                    bGefunden = False
                End If

            Else
                bGefunden = False
            End If

            'Soll die angegebene Datei zum installierten Mod in EINER tieferen Version geprüft werden?
        ElseIf sVersionscheck = 2 Then

            If sansModName = sModName Then
                ' For example, package 1.2 against installed 1.10 compares as less than 0, so the
                ' result is True.
                If Version_vergleichen(sModVersion, sansModVersion) < 0 Then
                    bGefunden = True
                Else
                    bGefunden = False
                End If

            Else
                bGefunden = False
            End If

        End If

        Return bGefunden
    End Function

    ''' <summary>
    ''' The override twin of prüfen_ob_addin_vorhanden: 0 = an item of the package's Name is
    ''' installed, 1 = the package's Version is greater than the installed one, 2 = smaller.
    ''' </summary>
    Public Function prüfen_ob_override_vorhanden(ByVal sDatei As String, Optional ByVal sVersionscheck As Integer = 0) As Boolean
        ' Returns at the first installed item with the package's Name. If no item matches, the
        ' result is False, and so it is when any step throws, such as a package without a
        ' manifest. For example, installed 2.0 against package 2.0 in mode 1 compares as 0 and
        ' returns False.
        Try
            Dim xmlDokZip As New XmlDocument
            Dim xmlDok As New XmlDocument
            xmlDokZip.LoadXml(xml_aus_zip_Lesen(sDatei))
            xmlDok.Load(mySettings & "\DAModmanager_Override.xml")
            Dim OverrideItem As XmlNode = xmlDokZip.SelectSingleNode("/OverrideList/OverrideItem")
            Dim sModName As String = OverrideItem.Attributes.GetNamedItem("Name").Value
            ' Item("Version") is the first child element named Version. If there is none it gives
            ' Nothing, InnerText then throws, and the Catch turns that into False.
            Dim sModVersion As String = OverrideItem.Item("Version").InnerText
            For Each ansItem As XmlNode In xmlDok.SelectNodes("/OverrideList/OverrideItem")
                If ansItem.Attributes.GetNamedItem("Name").Value = sModName Then
                    Dim sansModVersion As String = ansItem.Item("Version").InnerText
                    'Nur Namensprüfung, oder in EINER höheren (1) oder tieferen (2) Version?
                    Return sVersionscheck = 0 OrElse (sVersionscheck = 1 AndAlso Version_vergleichen(sModVersion, sansModVersion) > 0) OrElse (sVersionscheck = 2 AndAlso Version_vergleichen(sModVersion, sansModVersion) < 0)
                End If
            Next
        Catch ex As Exception
            ' Ein unlesbares Paket gilt als nicht installiert.
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Compares two versions part by part, so that 1.10 is newer than 1.9: greater than 0 when
    ''' sVersion is newer than sVergleich, less than 0 when older. Versions that are not numbers
    ''' compare as text.
    ''' </summary>
    Private Function Version_vergleichen(ByVal sVersion As String, ByVal sVergleich As String) As Integer
        ' Version.TryParse needs two to four numeric parts. "1.10" becomes major 1, minor 10 and
        ' is newer than 1.9 because 10 > 9. "1" alone does not parse, so "1" against "1.0" falls
        ' back to text, where the shorter "1" sorts first.
        Dim vVersion As Version = Nothing, vVergleich As Version = Nothing
        If Version.TryParse(sVersion, vVersion) AndAlso Version.TryParse(sVergleich, vVergleich) Then
            Return vVersion.CompareTo(vVergleich)
        End If
        ' Ordinal order compares character codes. Only the sign of the result is used by callers.
        Return String.CompareOrdinal(sVersion, sVergleich)
    End Function

    ''' <summary>
    ''' The text of Manifest.xml in a .dazip or .override package, or "" when it holds none.
    ''' </summary>
    Public Function xml_aus_zip_Lesen(ByVal sPfad As String) As String
        ' The Using blocks close the entry stream and the zip even on the early return. A missing
        ' file or a file that is not a zip throws here and reaches the caller's own error
        ' handling.
        Using zf As New ZipFile(sPfad)
            Dim entry As ZipEntry = zf.GetEntry("Manifest.xml")
            If entry Is Nothing Then Return ""
            ' StreamReader reads UTF-8 unless the stream begins with a byte-order mark of another
            ' encoding.
            Using reader As New StreamReader(zf.GetInputStream(entry))
                Return reader.ReadToEnd()
            End Using
        End Using
    End Function


#End Region


#Region "Folder browser"

    ''' <summary>
    ''' A node's FullPath is its folder path, so clicking a node lists that folder's files. The
    ''' label keeps the path as the target for ListView5 drops.
    ''' </summary>
    Private Sub ExpTree4_NodeMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles ExpTree4.NodeMouseClick
        ToolStripLabel3.Text = e.Node.FullPath
        Call Dateien_auflisten(ListView5, e.Node.FullPath)
    End Sub

    ''' <summary>
    ''' Copies dropped files into the folder shown; an existing file is replaced only after a Yes.
    ''' </summary>
    Private Sub ListView5_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView5.DragDrop
        ' The target is the folder of the last node click. An empty label means no folder has been
        ' chosen yet.
        Dim sOrdner As String = ToolStripLabel3.Text
        If sOrdner = "" Then Exit Sub
        For Each DD_Datei As String In e.Data.GetData(DataFormats.FileDrop)
            ' Only the file name is kept. Dropping C:\a\x.txt while D:\f is shown gives
            ' D:\f\x.txt.
            Dim sZiel As String = Path.Combine(sOrdner, Path.GetFileName(DD_Datei))
            If Not File.Exists(sZiel) OrElse MsgBox(Path.GetFileName(DD_Datei) & " already exists. Do you want to replace it?", MsgBoxStyle.YesNo, "Copy") = MsgBoxResult.Yes Then
                File.Copy(DD_Datei, sZiel, True)
            End If
        Next
        ' Lists the folder again, so the copied files appear.
        Call Dateien_auflisten(ListView5, sOrdner)
    End Sub

#End Region

#Region "Override creator"

    ''' <summary>
    ''' Starts a new package. On OK the file list and the seven field boxes are cleared and the
    ''' dialog's title goes into TextBox2. Cancel leaves everything as it was.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        Dim Dialog As New New_override_Packet_Dialog
        If Dialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ListBox1.Items.Clear()
            ' These are the same seven boxes that ToolStripButton3 writes into the manifest
            ' fields.
            For Each Feld As TextBox In New TextBox() {TextBox2, TextBox3, TextBox4, TextBox5, TextBox6, TextBox7, TextBox8}
                Feld.Clear()
            Next
            TextBox2.Text = Dialog.TextBox1.Text
        End If
    End Sub

    ''' <summary>
    ''' Adds the files directly inside the selected folder, not those in subfolders. Contains
    ''' compares whole paths, so the same file name from two folders is added twice.
    ''' </summary>
    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        If ExpTree2.SelectedNode Is Nothing Then Exit Sub
        For Each sDatei As String In Directory.GetFiles(ExpTree2.SelectedNode.FullPath)
            If Not ListBox1.Items.Contains(sDatei) Then ListBox1.Items.Add(sDatei)
        Next
    End Sub

    ''' <summary>
    ''' Writes title.override into myOverride: Manifest.xml and the files under
    ''' BioWare\Dragon Age\packages\core\override\title, as override_install reads them.
    ''' </summary>
    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        ' The title becomes the package's file name, its folder name and its Name attribute, so it
        ' has to be valid inside a path.
        Dim sTitle As String = TextBox2.Text
        If sTitle = "" Or ListBox1.Items.Count = 0 Then
            MsgBox("Please enter a title and add files!", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        ' Everything under this folder goes into the zip, with paths relative to it.
        Dim sBauOrdner As String = myTemp & "\DAMM_override_folder"
        Dim sDateiOrdner As String = sBauOrdner & "\BioWare\Dragon Age\packages\core\override\" & sTitle
        ' CreateDirectory creates every missing parent folder in one call.
        Directory.CreateDirectory(sDateiOrdner)

        Dim xmlDoc As New XmlDocument
        xmlDoc.AppendChild(xmlDoc.CreateXmlDeclaration("1.0", "UTF-8", vbNullString))
        ' AppendChild returns the node it appended. Chaining two calls therefore creates the
        ' OverrideList root and its OverrideItem child in one line.
        Dim OverrideItem As XmlElement = xmlDoc.AppendChild(xmlDoc.CreateElement("OverrideList")).AppendChild(xmlDoc.CreateElement("OverrideItem"))
        OverrideItem.SetAttribute("Name", sTitle)
        ' Felder and Werte pair up by index, so Felder(4) "Version" takes TextBox6. This order
        ' also makes Title the first child, which is what overrideXML_einlesen shows as the row
        ' text and what the uninstall matches.
        Dim Felder() As String = {"Title", "Description", "URL", "ReleaseDate", "Version", "GameVersion", "Publisher"}
        Dim Werte() As TextBox = {TextBox2, TextBox3, TextBox4, TextBox5, TextBox6, TextBox7, TextBox8}
        For i As Integer = 0 To Felder.Length - 1
            OverrideItem.AppendChild(xmlDoc.CreateElement(Felder(i))).InnerText = Werte(i).Text
        Next
        Dim FileList As XmlNode = OverrideItem.AppendChild(xmlDoc.CreateElement("FileList"))
        ' File_n is numbered from 0 in list order, the order that the uninstall's counter expects.
        For i As Integer = 0 To ListBox1.Items.Count - 1
            Dim sDatei As String = ListBox1.Items(i)
            FileList.AppendChild(xmlDoc.CreateElement("File_" & i)).InnerText = Path.GetFileName(sDatei)
            ' When two listed files share a name, the second copy replaces the first in the
            ' package, yet both keep a File_n entry.
            File.Copy(sDatei, sDateiOrdner & "\" & Path.GetFileName(sDatei), True)
        Next
        ' The manifest sits at the root of the build folder and so at the root of the zip, which
        ' is where xml_aus_zip_Lesen looks for it.
        xmlDoc.Save(sBauOrdner & "\Manifest.xml")

        Dim fz As New FastZip
        ' With recursion on, the zip holds Manifest.xml and the whole folder tree, relative to the
        ' build folder, in the layout override_install copies from.
        fz.CreateZip(myOverride & "\" & sTitle & ".override", sBauOrdner, True, "")
        Directory.Delete(sBauOrdner, True)
        ' Applies the current filter again, so the new package shows in the list.
        Call ToolStripComboBox1_SelectedIndexChanged(ToolStripComboBox1, EventArgs.Empty)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CMS_override_creator_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMS_override_creator.Opening
        ' Delete needs a selected file; Delete all needs at least one listed file.
        DeletToolStripMenuItem.Enabled = ListBox1.SelectedIndex > -1
        DeleteAllToolStripMenuItem.Enabled = ListBox1.Items.Count > 0
    End Sub

    Private Sub DeletToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeletToolStripMenuItem.Click
        If ListBox1.SelectedIndex > -1 Then ListBox1.Items.RemoveAt(ListBox1.SelectedIndex)
    End Sub

    Private Sub DeleteAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteAllToolStripMenuItem.Click
        ListBox1.Items.Clear()
    End Sub

#End Region

#Region "Start menu and DAUpdaterSvc"

    ''' <summary>
    ''' Three menu entries share this handler. The first two pick their own program path by sender,
    ''' and the third keeps the default set on the line above. A start that fails is reported in a
    ''' message box instead of being thrown.
    ''' </summary>
    Private Sub StartToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click, ToolStripMenuItem2.Click, ToolStripMenuItem3.Click
        Dim sProgramm As String = RALVENOR_Toolset
        If sender Is ToolStripMenuItem1 Then
            sProgramm = RALVENOR
        ElseIf sender Is ToolStripMenuItem2 Then
            sProgramm = RALVENOR_Config
        End If
        Try
            Process.Start(sProgramm)
        Catch ex As Exception
            MsgBox("Fehler!" & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' The service check of DraneRo: shows the service's status and abilities, and starts it when
    ''' it is stopped.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            ' Setting ServiceName on a service that does not exist fails at the first status read,
            ' inside the Try, and shows that message.
            ServiceController1.ServiceName = TextBox9.Text
            Call Dienst_anzeigen()
            ' Only a Stopped service is started. A paused or pending one is left as it is.
            If ServiceController1.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
                ServiceController1.Start()
                ' Status is cached after the first read, so the loop needs Refresh to see a change.
                While ServiceController1.Status = ServiceProcess.ServiceControllerStatus.Stopped
                    ' The wait polls once a second on the UI thread, so the form does not respond
                    ' until the status leaves Stopped.
                    Threading.Thread.Sleep(1000)
                    ServiceController1.Refresh()
                End While
                Call Dienst_anzeigen()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub Dienst_anzeigen()
        With ServiceController1
            ' Every call adds a new grid row, so one click on a stopped service adds two rows: one
            ' before the start and one after.
            DataGridView1.Rows.Add(.Status.ToString(), .CanPauseAndContinue, .CanShutdown, .CanStop)
            Label21.Text = .Status.ToString()
            ToolStripStatusLabel3.Text = .Status.ToString()
        End With
    End Sub

#End Region

End Class
