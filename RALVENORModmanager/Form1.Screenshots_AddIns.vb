Imports System.ComponentModel
Imports System
Imports System.IO
Imports System.Windows.Forms
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Zip.Compression
Imports ICSharpCode.SharpZipLib.Zip.Compression.Streams
Imports System.Xml
Imports System.Drawing.Imaging
Partial Class Form1
    Inherits System.Windows.Forms.Form

#Region "Start DV-Manager"
#Region "ExpTree3_NodeMouseClick"

    ''' <summary>
    ''' Clicking a node in the screenshot folder tree fills ListView1 with that folder's files,
    ''' using the node's FullPath as the folder to read.
    ''' </summary>
    Public Sub ExpTree3_NodeMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles ExpTree3.NodeMouseClick
        Call Dateien_auflisten(ListView1, e.Node.FullPath)
    End Sub

    ''' <summary>
    ''' Lists the files of the folder in lv, each with its full path in Tag.
    ''' </summary>
    Public Sub Dateien_auflisten(ByVal lv As ListView, ByVal sOrdner As String)
        Dim di As DirectoryInfo
        Dim fiCurr As FileInfo
        Dim lvwitem As ListViewItem
        ' The wait cursor and BeginUpdate are undone after the Try block, so they are reset
        ' whether or not listing the folder fails.
        Me.Cursor = Cursors.WaitCursor
        lv.BeginUpdate()
        ' Rows from the previously shown folder are removed first, so a failed read leaves the
        ' list empty or holding only the files added before the error.
        lv.Items.Clear()
        Try
            di = New DirectoryInfo(sOrdner)
            For Each fiCurr In di.GetFiles()
                ' Only the files directly in the folder are listed, not subfolders; each row uses
                ' the image keyed "file" from the list's image list.
                lvwitem = New ListViewItem(fiCurr.Name, "file")
                ' The size column is the raw byte count as plain digits, with no unit or grouping.
                lvwitem.SubItems.Add(fiCurr.Length.ToString())
                ' The creation date is written as two-digit day, two-digit month and four-digit
                ' year, separated by dots.
                lvwitem.SubItems.Add(fiCurr.CreationTime.ToString("dd.MM.yyyy"))
                'Das Tag-Property des LViewItem einen String anfügen, welcher
                'den Gesamt-Pfad der Datei enthält:
                lvwitem.Tag = fiCurr.FullName
                ' A missing folder or denied access throws out of GetFiles; the message box
                ' reports it and the loop stops.
                lv.Items.Add(lvwitem)
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        lv.EndUpdate()
        Me.Cursor = Cursors.Default
    End Sub
#End Region

#Region "Manipulation of the picture"

    ''' <summary>
    ''' _GrabOffs is shared with the MouseMove handler: it stores where the press happened in
    ''' display coordinates, combined with the current AutoScrollPosition, so later moves can be
    ''' measured against the starting scroll state.
    ''' </summary>
    Private Sub DisplayControl_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles DisplayControl.MouseDown
        _GrabOffs = New SizeF(Container2Display(MouseLocation)) + New Size(ScrollContainer.AutoScrollPosition)
    End Sub

    Public Sub DisplayControl_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles DisplayControl.MouseMove
        If e.Button = MouseButtons.Left Then
            ' Panning only happens while the left button is held. The new scroll position is the
            ' scaled mouse point minus the stored offset, rounded to whole pixels. Example:
            ' pressing at scaled (100,50) with AutoScrollPosition (-200,0) stores (-100,50);
            ' moving to scaled (80,50) sets the position to (180,0).
            ScrollContainer.AutoScrollPosition = Point.Round(Container2Display(MouseLocation) - _GrabOffs)
        End If
    End Sub
#Region "Methods for Scrolling (pan)"
    ''' <summary>
    ''' Converts a point from the form's client area to the display control's size by passing the
    ''' two per-axis ratios to Screenshots.Scale. Example: a 2000x1000 display in a 1000x500 client
    ''' area gives ratios 2 and 2. Both divisions are floating point, so a zero client width or
    ''' height yields infinity or NaN instead of an exception.
    ''' </summary>
    Function Container2Display(ByVal pointOnContainer As PointF) As PointF
        With New SizeF(DisplayControl.Size)
            Return Screenshots.Scale(pointOnContainer, .Width / ClientSize.Width, .Height / ClientSize.Height)
        End With
    End Function
#End Region

    Private Sub trkZoom_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles trkZoom.ValueChanged
        ' Each move of the zoom slider re-applies the zoom through ApplyZoom.
        ApplyZoom()
    End Sub

#End Region

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The options INI must exist before load_Options reads it, so a missing file is first
        ' created with defaults.
        If Not File.Exists(Options.ini_Path) Then
            Call create_Options_ini()
        End If
        Call load_Options()
        ' The override manifest is only created when the settings folder already exists and the
        ' override file is missing. Because of this order, it is present before
        ' overrideXML_einlesen reads it two steps later.
        If Directory.Exists(mySettings) And Not File.Exists(mySettings & "\DAModmanager_Override.xml") Then
            Call xml_erstellen_Manifest()
        End If
        ' The installed add-in list is filled before the override list and before the package view
        ' is triggered by the combo box index.
        Call AddinXML_einlesen()
        Call overrideXML_einlesen()
        ' "show all" lists the package folders through lade_Mods(0).
        ToolStripComboBox1.SelectedIndex = 0
        ExpTree2.RootFolder = MyDocuments
        ExpTree3.RootFolder = myScreenshots
        ExpTree4.RootFolder = myDragonAge
    End Sub

    Private Sub PropertyGridEx1_PropertyValueChanged(ByVal s As Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles PropertyGridEx1.PropertyValueChanged
        ' Rows and categories are named after the keys and sections of the options INI.
        ini.SetINIString(ini_Path, PropertyGridEx1.SelectedGridItem.Parent.Label, PropertyGridEx1.SelectedGridItem.Label, PropertyGridEx1.SelectedGridItem.Value)
        ' The options are read again so that the in-memory values match what was just written to
        ' the INI.
        Call load_Options()
    End Sub

    Private Sub Form1_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' The bitmap shown in the picture viewer is released together with the form, and the timer
        ' is stopped so it no longer fires.
        DisplayControl.BackgroundImage.Dispose()
        Timer1.Enabled = False
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' The link text is the URL that xml_auslesen copied from the selected add-in;
        ' Process.Start hands it to the shell, which opens it in the default handler.
        Process.Start(LinkLabel1.Text)
    End Sub

    ''' <summary>
    ''' Opens the Windows "Open with" dialog for a file by running RUNDLL32 with shell32's
    ''' OpenAs_RunDLL entry point and the file name appended as its argument. If the process cannot
    ''' be started, the error is shown as a warning box.
    ''' </summary>
    Public Sub ShowFileOpenWithDlg(ByVal Filename As String)
        Dim StartInfo As New ProcessStartInfo
        With StartInfo
            .FileName = "RUNDLL32.EXE"
            .Arguments = "shell32.dll,OpenAs_RunDLL " + Filename
        End With
        Try
            Process.Start(StartInfo)
        Catch ex As Exception
            MsgBox("Fehler!" & vbNewLine & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub OpenWithToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenWithToolStripMenuItem.Click
        On Error Resume Next
        ' DisplayControl.Tag holds the full path of the picture chosen in ListView1. In VB,
        ' comparing it with Nothing also treats an empty string as "no picture".
        If Not DisplayControl.Tag = Nothing Then
            Call ShowFileOpenWithDlg(DisplayControl.Tag)
        End If
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        On Error Resume Next
        Dim data As DataObject = New DataObject()
        ' The image is stored as a bitmap with auto-conversion allowed, so programs asking for
        ' other image formats can still paste it. The True passed to SetDataObject keeps the data
        ' on the clipboard after this program exits.
        data.SetData(DataFormats.Bitmap, True, DisplayControl.BackgroundImage)
        Clipboard.SetDataObject(data, True)
    End Sub

    Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        On Error Resume Next
        ' The three entries that need a file path are enabled only when a picture path is stored;
        ' Copy works on the displayed image and stays as it is.
        If DisplayControl.Tag = Nothing Then
            OpenWithToolStripMenuItem.Enabled = False
            OpenFolderToolStripMenuItem.Enabled = False
            OpenImageWithALinkedApplicationToolStripMenuItem.Enabled = False
        Else
            OpenWithToolStripMenuItem.Enabled = True
            OpenFolderToolStripMenuItem.Enabled = True
            OpenImageWithALinkedApplicationToolStripMenuItem.Enabled = True
        End If
    End Sub

    Private Sub OpenFolderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenFolderToolStripMenuItem.Click
        If Not DisplayControl.Tag = Nothing Then
            ' Explorer's /select switch opens the containing folder with the file highlighted. The
            ' path is wrapped in quotes so that names with spaces stay one argument.
            Shell("explorer /e,/select,""" & DisplayControl.Tag & """", AppWinStyle.NormalFocus)
        End If
    End Sub

    Private Sub OpenImageWithALinkedApplicationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenImageWithALinkedApplicationToolStripMenuItem.Click
        If Not DisplayControl.Tag = Nothing Then
            ' Opens the picture in whatever application is associated with its file type.
            Process.Start(DisplayControl.Tag)
        End If
    End Sub

    ''' <summary>
    ''' Returns the index of the first selected row, or -1 when nothing is selected; callers test
    ''' for -1 before indexing Items.
    ''' </summary>
    Private Function ListView_GetItemIndex(ByRef lv As ListView) As Integer
        If lv.SelectedItems.Count > 0 Then
            Dim lItem As ListViewItem = lv.SelectedItems(0)

            If lItem.Selected Then
                Return lItem.Index
            Else
                Return -1
            End If
        Else
            Return -1
        End If
    End Function

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        Dim idx As Integer

        idx = Me.ListView_GetItemIndex(ListView1)
        ' SelectedIndexChanged also fires when the selection is cleared. The -1 check skips that
        ' case, so the current picture and its path stay in place.
        If idx > -1 Then
            ' The old bitmap is disposed before the new one is loaded, so file handles and memory
            ' are not held for every picture viewed.
            DisplayControl.BackgroundImage.Dispose()
            ' The path is stored in Tag before loading, because the context menu handlers read it
            ' to decide which entries work.
            DisplayControl.Tag = ListView1.Items(idx).Tag
            ExchangePicSource(ListView1.Items(idx).Tag)

        End If
    End Sub

#End Region

#Region "Start Addins"
#Region "Dragdrop zum Installieren von AddIns"

    ''' <summary>
    ''' Handles two kinds of drop: files dragged from Explorer (a file drop with a list of paths)
    ''' and a ListViewItem dragged inside the program, whose Tag holds the file's full path. Only
    ''' files with the .dazip extension are offered for installation, each with its own
    ''' confirmation; anything else is rejected with a message.
    ''' </summary>
    Private Sub ListView2_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView2.DragDrop
        Dim i, ii As Integer
        Dim FileName As String
        Dim Contents() As String
        Dim DD_Datei As String
        ' itms is Nothing for a file drop, and Contents is Nothing for an item drag; the check
        ' below decides which one is used.
        Dim itms As ListViewItem = e.Data.GetData("System.Windows.Forms.ListViewItem")
        Dim MsgBoxResult As MsgBoxResult

        Contents = e.Data.GetData(DataFormats.FileDrop)
        If e.Data.GetDataPresent("System.Windows.Forms.ListViewItem", False) = False Then
            ' UBound gives the last index, so every dropped path is handled in turn and each one
            ' is confirmed separately.
            ii = UBound(Contents)
            For i = 0 To ii
                DD_Datei = Contents(i)
                ' Gibt die erweiterung des ausgew. elements aus ..
                FileName = Path.GetExtension(DD_Datei)
                ' Gibt den Dateinamen mit Erweiterung aus ..
                DD_Datei = Path.GetFileName(DD_Datei)
                If FileName = ".dazip" Then
                    MsgBoxResult = MsgBox("Do you really want to install " & DD_Datei & " ?", MsgBoxStyle.YesNo, "Install")
                    If MsgBoxResult = MsgBoxResult.Yes Then
                        Call dazip_install(Contents(i))
                    End If
                Else
                    MsgBox(DD_Datei & " is not a dazip!", MsgBoxStyle.Critical)
                End If
            Next
        Else
            ' The dragged row's Tag is taken as the full path, the same way Dateien_auflisten
            ' stores it.
            DD_Datei = itms.Tag
            ' Gibt die erweiterung des ausgew. elements aus ..
            FileName = Path.GetExtension(DD_Datei)
            ' Gibt den Dateinamen mit Erweiterung aus ..
            DD_Datei = Path.GetFileName(DD_Datei)
            If FileName = ".dazip" Then
                MsgBoxResult = MsgBox("Do you really want to install " & DD_Datei & " ?", MsgBoxStyle.YesNo, "Install")
                If MsgBoxResult = MsgBoxResult.Yes Then
                    Call dazip_install(itms.Tag)
                End If
            Else
                MsgBox(DD_Datei & " is not a dazip!", MsgBoxStyle.Critical)
            End If
        End If
    End Sub

    Private Sub ListView2_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView2.DragEnter, ListView4.DragEnter
        ' Wenn das Objekt, welches über das Form1.Control gezogen wurde, Dateien enthält ..
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' .. Den Effekt auf 'Copy' setzen, was bedeutet, dass, wenn man das Objekt
            ' fallen lässt, es kopiert wird.
            e.Effect = DragDropEffects.Copy
        Else
            ' Effects other than None are what allow a drop. File drags show the copy cursor, and
            ' any other data, such as a dragged ListViewItem, shows the move cursor.
            e.Effect = DragDropEffects.Move
        End If
    End Sub

    Private Sub ListView2_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView2.DragOver, ListView3.DragOver, ListView4.DragOver, ListView5.DragOver
        ' Bringing the form to the front while something is dragged over it keeps it visible when
        ' the drag starts in another window.
        Me.Activate()
    End Sub

    Private Sub ListView2_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ListView2.ItemCheck
        On Error Resume Next
        ' ItemChecked_aktiv is False while AddinXML_einlesen refills the list. This keeps the
        ' Checked values it sets from being written back to AddIns.xml.
        If ItemChecked_aktiv = True Then
            Dim sDatei, sSelectedItem As String
            Dim sIndex As Integer
            Dim Node As System.Xml.XmlNode
            Dim NodeList As XmlNodeList
            Dim xml As XmlDocument = New XmlDocument

            sIndex = e.Index
            sDatei = mySettings & "\AddIns.xml"
            sSelectedItem = ListView2.Items(sIndex).Text

            xml.Load(sDatei)
            NodeList = xml.SelectNodes("/AddInsList/AddInItem")
            ' The list is read again once the check is done: emptied inside ItemCheck, it leaves
            ' the ListView an item that belongs to no list.
            For Each Node In NodeList
                ' Entries are matched by the DefaultText of their first child (the title) against
                ' the row text. If several entries share a title, each of them is switched.
                If Node.ChildNodes.Item(0).Attributes.GetNamedItem("DefaultText").Value = sSelectedItem Then
                    ' e.NewValue is the state the box is about to take, because ItemCheck fires
                    ' before the change is applied.
                    If e.NewValue = Windows.Forms.CheckState.Checked Then
                        Node.Attributes("Enabled").InnerText = "1"
                        xml.Save(sDatei)
                        BeginInvoke(New MethodInvoker(AddressOf AddinXML_einlesen))
                    Else
                        Node.Attributes("Enabled").InnerText = "0"
                        xml.Save(sDatei)
                        BeginInvoke(New MethodInvoker(AddressOf AddinXML_einlesen))
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub ListView2_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView2.Resize
        ' The list has a single column that is kept as wide as the control.
        CH_installed.Width = ListView2.Width
    End Sub

    Private Sub ListView2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView2.SelectedIndexChanged
        On Error Resume Next
        Dim iSelectedListIndex As Integer = ListView_GetItemIndex(ListView2)
        ' When the selection is cleared, the index is -1 and the lookup fails inside xml_auslesen;
        ' that error is passed over, so the details panel keeps the previous add-in.
        Call xml_auslesen(iSelectedListIndex)
    End Sub

    Private Sub UninstallToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UninstallToolStripMenuItem.Click
        On Error Resume Next
        Dim iSelectedListIndex As Integer = ListView_GetItemIndex(ListView2)
        Dim MsgBoxResult As MsgBoxResult
        If iSelectedListIndex > -1 Then
            ' Uninstalling removes the add-in's folder under myAddIns and its package file, both
            ' named by the entry's UID, and then deletes the entry from AddIns.xml. Example: UID
            ' "ModA" gives myAddIns\ModA and packages\core\data\ModA_package.erf.
            MsgBoxResult = MsgBox("Do you really want to uninstall " & ListView2.Items(iSelectedListIndex).Text & " ?", MsgBoxStyle.YesNo, "Uninstall")
            If MsgBoxResult = MsgBoxResult.Yes Then
                Dim xmlDatei As String = mySettings & "\AddIns.xml"
                Dim xml As XmlDocument = New XmlDocument()
                Dim sSelectedItem As String = ListView2.Items(iSelectedListIndex).Text
                Dim NodeList As XmlNodeList
                Dim Node As System.Xml.XmlNode
                Dim sDirectoryPath, sFilePath, sSearchedNodeUID As String

                xml.Load(xmlDatei) ' Load the XML Document 
                NodeList = xml.SelectNodes("/AddInsList/AddInItem")
                For Each Node In NodeList
                    If Node.ChildNodes.Item(0).Attributes.GetNamedItem("DefaultText").Value = sSelectedItem Then
                        sSearchedNodeUID = Node.Attributes.GetNamedItem("UID").Value
                        sDirectoryPath = myAddIns & "\" & sSearchedNodeUID
                        sFilePath = myDragonAge & "\packages\core\data\" & sSearchedNodeUID & "_package.erf"
                        ' Each delete happens only when the path, after normalization, lies inside
                        ' its base folder. A UID containing ".." or a rooted path therefore cannot
                        ' remove anything outside those folders.
                        If IsInsideFolder(myAddIns, sDirectoryPath) Then
                            Directory.Delete(sDirectoryPath, True)
                        End If
                        If IsInsideFolder(myDragonAge & "\packages\core\data", sFilePath) Then
                            File.Delete(sFilePath)
                        End If
                        Node.ParentNode.RemoveChild(Node)
                        xml.Save(xmlDatei)
                        Call AddinXML_einlesen()
                        ' After the list is reread, the last row is selected.
                        Call LV_SelectFocus(ListView2, ListView2.Items.Count, True)
                    End If
                Next
            End If
        End If
    End Sub

    Private Sub ConfigToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigToolStripMenuItem.Click
        On Error Resume Next
        Dim iSelectedListIndex As Integer = ListView_GetItemIndex(ListView2)
        If iSelectedListIndex > -1 Then
            Dim ModSettings As New Mod_settings
            ' The settings dialog gets the add-in's folder, named by the UID of the selected
            ' entry.
            ModSettings.sModPath = myAddIns & "\" & dazip_folder_name(iSelectedListIndex)
            ModSettings.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Resolves both paths with GetFullPath, which handles ".." and relative parts, and strips
    ''' trailing separators. The base then gets exactly one separator back, so "C:\AddIns" does not
    ''' match "C:\AddInsOld\x", and the base folder itself does not count as inside. The comparison
    ''' ignores case. Example: base C:\A and candidate C:\A\..\B resolve to C:\B, which gives False.
    ''' A path that cannot be resolved also gives False.
    ''' </summary>
    Private Function IsInsideFolder(ByVal basePath As String, ByVal candidate As String) As Boolean
        Try
            Dim baseFull As String = Path.GetFullPath(basePath).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
            Dim candFull As String = Path.GetFullPath(candidate).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar)
            Return candFull.StartsWith(baseFull, StringComparison.OrdinalIgnoreCase)
        Catch
            Return False
        End Try
    End Function

    Private Sub CMS_installed_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CMS_installed.Opening
        On Error Resume Next
        Dim iSelectedListIndex As Integer = ListView_GetItemIndex(ListView2)
        ' With no selection, dazip_folder_name(-1) fails and Resume Next leaves this path unset;
        ' it is only used in the branch where a row is selected.
        Dim sAddInUID As String = myAddIns & "\" & dazip_folder_name(iSelectedListIndex)
        If iSelectedListIndex = -1 Then
            UninstallToolStripMenuItem.Enabled = False
            ConfigToolStripMenuItem.Enabled = False
        Else
            UninstallToolStripMenuItem.Enabled = True
            ' Config is offered only for add-ins whose folder contains DA_ini_config.xml.
            If File.Exists(sAddInUID & "\DA_ini_config.xml") = True Then
                ConfigToolStripMenuItem.Enabled = True
            Else
                ConfigToolStripMenuItem.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the manifest text out of the archive and takes the Type attribute of the root Manifest
    ''' element; only "Offer" gives True. Any failure is passed over and sType stays empty, so an
    ''' archive whose manifest cannot be read counts as a normal add-in.
    ''' </summary>
    Private Function is_Offer(ByVal sDatei As String) As Boolean
        On Error Resume Next
        Dim sType As String = ""

        Dim Node As System.Xml.XmlNode
        Dim NodeList As XmlNodeList
        Dim xml As XmlDocument = New XmlDocument
        xml.LoadXml(xml_aus_zip_Lesen(sDatei))
        NodeList = xml.SelectNodes("/Manifest")
        For Each Node In NodeList
            sType = Node.Attributes.GetNamedItem("Type").Value
        Next

        If sType = "Offer" Then
            is_Offer = True
        Else
            is_Offer = False
        End If
    End Function
    '''<summary>
    ''' Use this routine to install DAzips
    ''' </summary>
    Public Sub dazip_install(ByVal sfullPath As String)
        ' Errors are passed over in this method, so each step below runs even if an earlier one
        ' failed, and the cursor is always reset at the end.
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        Dim isOffer As Boolean = is_Offer(sfullPath)
        Dim fz As New FastZip
        If isOffer = True Then
            MsgBox("Caution: 'Offer' files will not be displayed in my modmanager. because of this they can only be deinstalled manually.", MsgBoxStyle.Information)
            ' An Offer is extracted to a temporary folder, its Contents tree is copied over the
            ' game folder, and the temporary folder is deleted. No entry is written to AddIns.xml,
            ' which is why it never appears in the list.
            fz.ExtractZip(sfullPath, myTemp & "\DAMM_unzip_folder", "")
            CopyTreeWithFiles(myTemp & "\DAMM_unzip_folder\Contents", myDragonAge)
            Directory.Delete(myTemp & "\DAMM_unzip_folder", True)
        ElseIf isOffer = False Then
            ' A normal add-in is installed only when prüfen_ob_addin_vorhanden reports it as not
            ' yet present. Otherwise the user is told it is already installed.
            If prüfen_ob_addin_vorhanden(sfullPath, 0) = False Then
                Dim xmlDatei As String = mySettings & "\AddIns.xml"
                Dim xmlNeueDatei As String = myTemp & "\DAMM_unzip_folder\Manifest.xml"
                fz.ExtractZip(sfullPath, myTemp & "\DAMM_unzip_folder", "")
                CopyTreeWithFiles(myTemp & "\DAMM_unzip_folder\Contents", myDragonAge)

                Dim xml1 As XmlDocument = New XmlDocument()
                xml1.Load(xmlDatei)
                Dim xml2 As XmlDocument = New XmlDocument()
                xml2.Load(xmlNeueDatei)

                ' The new entry is the first child of the last child of the manifest's root. It is
                ' deep-imported into AddIns.xml and appended as the last item, so reading the list
                ' again puts it in the last row.
                Dim importNode1 As XmlNode = xml1.ImportNode(xml2.DocumentElement.LastChild.FirstChild, True)
                xml1.DocumentElement.AppendChild(importNode1)
                xml1.Save(xmlDatei)

                ' The temporary folder is removed before the error check, so the next install
                ' starts with an empty extraction folder.
                Directory.Delete(myTemp & "\DAMM_unzip_folder", True)
                ' Resume Next has passed over any failed step above: tell the user.
                If Err.Number <> 0 Then MsgBox("An error occurred while installing " & Path.GetFileName(sfullPath) & Environment.NewLine & Err.Description, MsgBoxStyle.Critical)
                Call AddinXML_einlesen()
                ' Selecting the last row highlights the add-in that was just appended.
                Call LV_SelectFocus(ListView2, ListView2.Items.Count, True)
            Else
                MsgBox("DAzip is already installed.", MsgBoxStyle.Information)
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Recursively copies every file and subfolder from SourcePath into TargetPath, creating target
    ''' folders as needed and overwriting existing files. Each file that is copied adds one to
    ''' Me.Count. A failed file copy is reported and the rest continue; a failure while listing a
    ''' folder ends that folder with a message. The call is refused only when both paths are empty.
    ''' </summary>
    Private Sub CopyTreeWithFiles(ByVal SourcePath As String, ByVal TargetPath As String)
        Try
            If SourcePath <> "" Or TargetPath <> "" Then
                If System.IO.Directory.Exists(TargetPath) = False Then
                    System.IO.Directory.CreateDirectory(TargetPath)
                End If
                Dim fileName As String
                Dim destFile As String
                For Each singleFile As String In System.IO.Directory.GetFiles(SourcePath)
                    fileName = New FileInfo(singleFile).Name
                    destFile = System.IO.Path.Combine(TargetPath, fileName)
                    Try
                        File.Copy(singleFile, destFile, True)
                        Me.Count += 1
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "Info")
                    End Try
                Next
                Dim SubdirName As String
                Dim destdir As String
                For Each subDir As String In System.IO.Directory.GetDirectories(SourcePath)
                    SubdirName = New DirectoryInfo(subDir).Name
                    destdir = System.IO.Path.Combine(TargetPath, SubdirName)
                    CopyTreeWithFiles(subDir, destdir) 'recursive
                Next
            Else
                MessageBox.Show("Error in passing parameters.", "Info")
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Info")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds ListView2 from AddIns.xml with one row per child of the root. A row is checked when
    ''' its Enabled attribute equals 1, and its text comes from the first child's DefaultText. The
    ''' nodes are accessed late-bound through Object, so getAttribute is resolved at run time.
    ''' </summary>
    Public Sub AddinXML_einlesen()
        Dim xmlDatei As String = mySettings & "\AddIns.xml"
        Dim doc As XmlDocument = New XmlDocument()
        Dim MsgBoxResult As System.Windows.Forms.DialogResult

        Dim aNode As Object
        Dim itm As ListViewItem
        Dim itm_off As ListViewItem
        Try
            doc.Load(xmlDatei) ' Load the XML Document 

            ' The ItemCheck write-back is turned off before rows are added and turned on again
            ' only after EndUpdate.
            ItemChecked_aktiv = False
            ListView2.BeginUpdate()
            ListView2.Items.Clear()

            For Each aNode In doc.DocumentElement.ChildNodes
                If aNode.getAttribute("Enabled") = 1 Then
                    itm = New ListViewItem
                    itm.Text = aNode.FirstChild.getAttribute("DefaultText")
                    itm.Checked = True
                    itm.ImageIndex = 4
                    Me.ListView2.Items.Add(itm)
                Else
                    itm_off = New ListViewItem
                    itm_off.Text = aNode.FirstChild.getAttribute("DefaultText")
                    itm_off.Checked = False
                    itm_off.ImageIndex = 4
                    Me.ListView2.Items.Add(itm_off)
                End If
            Next aNode
            ListView2.EndUpdate()
            ItemChecked_aktiv = True
        Catch ex As System.IO.FileNotFoundException
            ' Retry calls this method again, so repeated retries nest calls until the file loads
            ' or the user chooses another option.
            MsgBoxResult = MessageBox.Show("An error occurred while reading the Addins.xml" & System.Environment.NewLine & ex.Message, "Info", MessageBoxButtons.AbortRetryIgnore)
            If MsgBoxResult = System.Windows.Forms.DialogResult.Ignore Then
                MsgBox("RALVENOR-Modmanager will not work properly!", MsgBoxStyle.Critical)
            ElseIf MsgBoxResult = System.Windows.Forms.DialogResult.Retry Then
                Call AddinXML_einlesen()
            ElseIf MsgBoxResult = System.Windows.Forms.DialogResult.Abort Then
                Me.Close()
            End If
        Catch ex As XmlException
            MsgBoxResult = MessageBox.Show("An error occurred while reading the Addins.xml" & System.Environment.NewLine & ex.Message & System.Environment.NewLine & "they want the file repair?", "Info", MessageBoxButtons.YesNoCancel)
            If MsgBoxResult = System.Windows.Forms.DialogResult.Yes Then
                ' The repair targets AddIns.xml in the settings folder under the user's Documents,
                ' built here from the special-folder path rather than from mySettings. The list is
                ' then read again.
                Repar_xml(System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\BioWare\Dragon Age\Settings\AddIns.xml")
                Call AddinXML_einlesen()
            ElseIf MsgBoxResult = System.Windows.Forms.DialogResult.No Then
                MsgBox("RALVENOR-Modmanager will not work properly!", MsgBoxStyle.Critical)
            ElseIf MsgBoxResult = System.Windows.Forms.DialogResult.Cancel Then
                Me.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The AddInItem of AddIns.xml whose Title is the text of the ListView2 row at iIndex, or Nothing.
    ''' </summary>
    Private Function AddIn_suchen(ByVal iIndex As Integer) As XmlNode
        ' Searches in order and returns the first entry whose title matches the row text. An index
        ' outside ListView2's rows, including -1, throws from Items.
        Dim xml As XmlDocument = New XmlDocument
        xml.Load(mySettings & "\AddIns.xml")
        For Each Node As XmlNode In xml.SelectNodes("/AddInsList/AddInItem")
            If Node.ChildNodes.Item(0).Attributes.GetNamedItem("DefaultText").Value = ListView2.Items(iIndex).Text Then
                Return Node
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Shows the installed add-in at the ListView2 index in the details panel.
    ''' </summary>
    Private Sub xml_auslesen(ByVal iIndex As Integer)
        On Error Resume Next
        Dim AddInItem As XmlNode = AddIn_suchen(iIndex)
        If AddInItem Is Nothing Then Exit Sub
        ' Each known child element fills one field of the panel. Title, Description, URL and
        ' Publisher are read from their DefaultText attribute, while the dates and versions come
        ' from the element's text. Unknown elements are ignored, and fields with no matching
        ' element keep the previous add-in's values.
        For Each childNode As XmlNode In AddInItem.ChildNodes
            Select Case childNode.Name
                Case "Title" : Label8.Text = childNode.Attributes.GetNamedItem("DefaultText").Value
                Case "Description" : TextBox1.Text = childNode.Attributes.GetNamedItem("DefaultText").Value
                Case "URL" : LinkLabel1.Text = childNode.Attributes.GetNamedItem("DefaultText").Value
                Case "ReleaseDate" : Label10.Text = childNode.InnerText
                Case "Version" : Label9.Text = childNode.InnerText
                Case "GameVersion" : Label11.Text = childNode.InnerText
                Case "Publisher" : Label12.Text = childNode.Attributes.GetNamedItem("DefaultText").Value
            End Select
        Next
    End Sub

    ''' <summary>
    ''' The UID of the add-in at the ListView2 index: its folder name under myAddIns.
    ''' </summary>
    Private Function dazip_folder_name(ByVal iIndex As Integer) As String
        Dim AddInItem As XmlNode = AddIn_suchen(iIndex)
        ' An empty string means no entry matched, so callers build a path to the add-ins folder
        ' itself.
        If AddInItem Is Nothing Then Return ""
        Return AddInItem.Attributes.GetNamedItem("UID").Value
    End Function

    ''' <summary>
    ''' Selects and shows the row at iPosition, counting from 1, and focuses the list when bFocus.
    ''' </summary>
    Public Sub LV_SelectFocus(ByVal lv As ListView, ByVal iPosition As Integer, ByVal bFocus As Boolean)
        ' An empty list is left alone. iPosition counts from 1, so passing Items.Count selects the
        ' last row; for example, Count 5 gives index 4.
        If lv.Items.Count = 0 Then Exit Sub
        lv.Items(iPosition - 1).Selected = True
        lv.Items(iPosition - 1).EnsureVisible()
        If bFocus Then lv.Focus()
    End Sub

    ''' <summary>
    ''' Rewrites a malformed AddIns.xml or DAModmanager_Override.xml, keeping every item element read
    ''' whole before the fault under the same root element.
    ''' </summary>
    Public Sub Repar_xml(ByVal sPfad As String)
        ' Reads the damaged file with an XmlReader and takes the first element's name as the root.
        ' Each element below it is read whole with ReadOuterXml, which also moves past it, and
        ' text, whitespace and end tags are skipped. Example: if the third of five items has an
        ' unclosed tag, ReadOuterXml throws on it and only the first two items are kept.
        Dim sRoot As String = ""
        Dim sItems As New System.Text.StringBuilder
        Try
            Using reader As XmlReader = XmlReader.Create(sPfad)
                reader.MoveToContent()
                sRoot = reader.Name
                reader.Read()
                While Not reader.EOF
                    If reader.NodeType = XmlNodeType.Element Then
                        sItems.Append(reader.ReadOuterXml())
                    Else
                        reader.Read()
                    End If
                End While
            End Using
        Catch ex As XmlException
            ' Was bis zum Fehler ganz gelesen wurde, bleibt.
        End Try
        ' If not even the root could be read, its name is chosen from the file name: AddInsList
        ' for AddIns.xml, and OverrideList otherwise.
        If sRoot = "" Then sRoot = If(Path.GetFileName(sPfad) = "AddIns.xml", "AddInsList", "OverrideList")
        Dim xml As XmlDocument = New XmlDocument
        xml.LoadXml("<" & sRoot & ">" & sItems.ToString() & "</" & sRoot & ">")
        ' The rebuilt document overwrites the original file.
        xml.Save(sPfad)
    End Sub

#End Region
#End Region
End Class
