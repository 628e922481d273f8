' Fills the package list (ListView3) with files from two folders named in Options: `.dazip` files
' from myDAzip and `.override` files from myOverride. A numeric view mode decides which folders
' are read and whether each file is first passed to prüfen_ob_addin_vorhanden or
' prüfen_ob_override_vorhanden. Those checks are called with a second argument of 0, 1 or 2, and
' the Boolean they return decides whether the file is kept. Every row carries the file name, size
' in bytes and creation date, with the full path in Tag. A separate routine writes a new XML list
' file with an empty OverrideList root into the settings folder.
Imports System.IO
Imports System.Xml
Imports System.Security.Permissions
imports System.ServiceProcess
Imports ICSharpCode.SharpZipLib.Zip

Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds ListView3 for view mode sShow. Mode 0 lists both folders unfiltered, 1 lists only
    ''' `.dazip` and 2 lists only `.override`. From 3 on, the modes come in groups of three (both
    ''' folders, `.dazip` only, `.override` only) with a fixed check argument and expected result:
    ''' 3–5 use argument 0 and keep True, 6–8 use 0 and keep False, 9–11 use 1 and keep True, 12–14
    ''' use 2 and keep True. For example, sShow = 10 is the second member of the 9–11 group, so it
    ''' reads only myDAzip and keeps files where prüfen_ob_addin_vorhanden(path, 1) returns True.
    ''' Any other value leaves the list empty.
    ''' </summary>
    Private Sub lade_Mods(ByVal sShow As Integer)


        ' Show Cursor as hourglass
        Me.Cursor = Cursors.WaitCursor

        ' Prevent the ListView from repainting
        ' until we're done adding items.
        ListView3.BeginUpdate()

        ' Clearing happens before the mode is tested, so an unknown sShow still empties the view
        ' instead of leaving the previous listing in place.
        ListView3.Items.Clear()
        ' Mode 0: every `.dazip` file followed by every `.override` file, with no content check.
        If sShow = 0 Then
            ' Each folder has its own Try, so a missing or unreadable dazip folder is reported but
            ' the override folder is still listed afterwards.
            Try ' dazip
                ' DirectoryInfo does not touch the disk when created; a bad path surfaces when
                ' GetFiles runs. The Catch then shows the message and ends this loop, while rows
                ' added before the failure stay in the list.
                Dim Dir2 As New System.IO.DirectoryInfo(Options.myDAzip)
                Dim FileArray2 As System.IO.FileInfo
                For Each FileArray2 In Dir2.GetFiles
                    ' FileInfo.Extension includes the leading dot and only the last extension, so
                    ' "pack.dazip" matches and "pack.dazip.bak" does not.
                    If FileArray2.Extension = ".dazip" Then
                        ' The "file" image key passed here is superseded by the ImageIndex set a
                        ' few lines below, which is what actually picks the icon.
                        Dim NewFile As New ListViewItem(FileArray2.Name, "file")
                        ' Size is the raw byte count as text, for example 2048 shows as "2048".
                        ' Any sort on this column therefore compares strings, not numbers.
                        NewFile.SubItems.Add(FileArray2.Length.ToString)
                        ' The creation time is shown as day.month.four-digit-year, in local time,
                        ' without the hour.
                        NewFile.SubItems.Add(FileArray2.CreationTime.ToString("dd.MM.yyyy"))
                        ' The full path is stored in Tag so code working on a selected row can
                        ' reach the file without rebuilding the path from the folder and the name.
                        NewFile.Tag = FileArray2.FullName
                        ' Image index 0 marks rows from the dazip folder; override rows use 1, so
                        ' the icon tells the two sources apart in a mixed listing.
                        NewFile.ImageIndex = 0
                        ListView3.Items.Add(NewFile)
                    End If
                Next
            Catch p As Exception
                ' The error is only reported; the method carries on with the next folder and
                ' always reaches EndUpdate and the cursor reset.
                MessageBox.Show(p.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            ' Override folder for mode 0, read after the dazip rows so these rows follow them in
            ' the list.
            Try ' Override
                Dim Dir3 As New System.IO.DirectoryInfo(Options.myOverride)
                Dim FileArray3 As System.IO.FileInfo
                For Each FileArray3 In Dir3.GetFiles
                    If FileArray3.Extension = ".override" Then
                        Dim NewFile As New ListViewItem(FileArray3.Name, "file")
                        NewFile.SubItems.Add(FileArray3.Length.ToString)
                        NewFile.SubItems.Add(FileArray3.CreationTime.ToString("dd.MM.yyyy"))
                        NewFile.Tag = FileArray3.FullName
                        ' Index 1 is the override icon, matching the other override branches.
                        NewFile.ImageIndex = 1
                        ListView3.Items.Add(NewFile)
                    End If
                Next
            Catch p As Exception
                ' As above, the failure is shown and the method continues, so the list may hold
                ' only the dazip rows.
                MessageBox.Show(p.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        ElseIf sShow = 1 Then
            '*************************************************************************************** Dazip
            Try ' dazip
                ' Mode 1: only the dazip folder, every `.dazip` file, no content check.
                Dim Dir2 As New System.IO.DirectoryInfo(Options.myDAzip)
                Dim FileArray2 As System.IO.FileInfo
                For Each FileArray2 In Dir2.GetFiles
                    If FileArray2.Extension = ".dazip" Then
                        Dim NewFile As New ListViewItem(FileArray2.Name, "file")
                        NewFile.SubItems.Add(FileArray2.Length.ToString)
                        NewFile.SubItems.Add(FileArray2.CreationTime.ToString("dd.MM.yyyy"))
                        NewFile.Tag = FileArray2.FullName
                        NewFile.ImageIndex = 0
                        ListView3.Items.Add(NewFile)
                    End If
                Next
            Catch p As Exception
                ' A failure here leaves the list empty or partly filled, since nothing else is
                ' loaded in this mode.
                MessageBox.Show(p.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        ElseIf sShow = 2 Then
            '*************************************************************************************** Override
            Try ' Override
                ' Mode 2: only the override folder, every `.override` file, no content check.
                Dim Dir3 As New System.IO.DirectoryInfo(Options.myOverride)
                Dim FileArray3 As System.IO.FileInfo
                For Each FileArray3 In Dir3.GetFiles
                    If FileArray3.Extension = ".override" Then
                        Dim NewFile As New ListViewItem(FileArray3.Name, "file")
                        NewFile.SubItems.Add(FileArray3.Length.ToString)
                        NewFile.SubItems.Add(FileArray3.CreationTime.ToString("dd.MM.yyyy"))
                        NewFile.Tag = FileArray3.FullName
                        NewFile.ImageIndex = 1
                        ListView3.Items.Add(NewFile)
                    End If
                Next
            Catch p As Exception
                ' Same reporting as the other branches; nothing else is loaded in this mode.
                MessageBox.Show(p.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        ElseIf sShow = 3 Then
            '*************************************************************************************** Dazip Vanilla
            Try ' dazip
                ' Mode 3: both folders, keeping only files whose check with argument 0 returns
                ' True.
                Dim Dir2 As New System.IO.DirectoryInfo(Options.myDAzip)
                Dim FileArray2 As System.IO.FileInfo
                For Each FileArray2 In Dir2.GetFiles
                    ' The extension is tested first, so prüfen_ob_addin_vorhanden is called only
                    ' for `.dazip` files. Each call receives the full path, and an exception from
                    ' it is caught below and ends this folder's loop.
                    If FileArray2.Extension = ".dazip" Then
                        'Prüfen ob Packdatei Addin enthält
                        If prüfen_ob_addin_vorhanden(FileArray2.FullName, 0) = True Then
                            Dim NewFile As New ListViewItem(FileArray2.Name, "file")
                            NewFile.SubItems.Add(FileArray2.Length.ToString)
                            NewFile.SubItems.Add(FileArray2.CreationTime.ToString("dd.MM.yyyy"))
                            NewFile.Tag = FileArray2.FullName
                            NewFile.ImageIndex = 0
                            ListView3.Items.Add(NewFile)
                        End If
                    End If
                Next
            Catch p As Exception
                ' An exception from the check itself also lands here, so one failing archive stops
                ' the rest of the dazip folder from being listed.
                MessageBox.Show(p.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try


            '*************************************************************************************** Override Vanilla
            Try ' Override
                ' Second half of mode 3: override files filtered with prüfen_ob_override_vorhanden
                ' and argument 0, kept on True.
                Dim Dir3 As New System.IO.DirectoryInfo(Options.myOverride)
                Dim FileArray3 As System.IO.FileInfo
                For Each FileArray3 In Dir3.GetFiles
                    ' The check runs only for `.override` files, keeping unrelated files out of
                    ' the content test.
                    If FileArray3.Extension = ".override" Then
                        'Prüfen ob Packdatei Override enthält
                        If prüfen_ob_override_vorhanden(FileArray3.FullName, 0) = True Then
                            Dim NewFile As New ListViewItem(FileArray3.Name, "file")
                            NewFile.SubItems.Add(FileArray3.Length.ToString)
                            NewFile.SubItems.Add(FileArray3.CreationTime.ToString("dd.MM.yyyy"))
                            NewFile.Tag = FileArray3.FullName
                            NewFile.ImageIndex = 1
                            ListView3.Items.Add(NewFile)
                        End If
                    End If
                Next
            Catch p As Exception
                ' A failure here does not remove dazip rows already added above.
                MessageBox.Show(p.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        ElseIf sShow = 4 Then
            '*************************************************************************************** Dazip Vanilla
            Try ' dazip
                ' Mode 4: dazip half of mode 3 only (argument 0, keep True).
                Dim Dir2 As New System.IO.DirectoryInfo(Options.myDAzip)
                Dim FileArray2 As System.IO.FileInfo
                For Each FileArray2 In Dir2.GetFiles
                    If FileArray2.Extension = ".dazip" Then
                        'Prüfen ob Packdatei Addin enthält
                        If prüfen_ob_addin_vorhanden(FileArray2.FullName, 0) = True Then
                            Dim NewFile As New ListViewItem(FileArray2.Name, "file")
                            NewFile.SubItems.Add(FileArray2.Length.ToString)
                            NewFile.SubItems.Add(FileArray2.CreationTime.ToString("dd.MM.yyyy"))
                            NewFile.Tag = FileArray2.FullName
                            NewFile.ImageIndex = 0
                            ListView3.Items.Add(NewFile)
                        End If
                    End If
                Next
            Catch p As Exception
                MessageBox.Show(p.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        ElseIf sShow = 5 Then
            '*************************************************************************************** Override Vanilla
            Try ' Override
                ' Mode 5: override half of mode 3 only (argument 0, keep True).
                Dim Dir3 As New System.IO.DirectoryInfo(Options.myOverride)
                Dim FileArray3 As System.IO.FileInfo
                For Each FileArray3 In Dir3.GetFiles
                    If FileArray3.Extension = ".override" Then
                        'Prüfen ob Packdatei Override enthält
                        If prüfen_ob_override_vorhanden(FileArray3.FullName, 0) = True Then
                            Dim NewFile As New ListViewItem(FileArray3.Name, "file")
                            NewFile.SubItems.Add(FileArray3.Length.ToString)
                            NewFile.SubItems.Add(FileArray3.CreationTime.ToString("dd.MM.yyyy"))
                            NewFile.Tag = FileArray3.FullName
                            NewFile.ImageIndex = 1
                            ListView3.Items.Add(NewFile)
                        End If
                    End If
                Next
            Catch p As Exception
                MessageBox.Show(p.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        ElseIf sShow = 6 Then
            '*************************************************************************************** Dazip Mods
            Try ' dazip
                ' Mode 6: the complement of mode 3. It reads both folders with argument 0 but
                ' keeps files whose check returns False, so for a given folder modes 3 and 6
                ' together list every matching file exactly once.
                Dim Dir2 As New System.IO.DirectoryInfo(Options.myDAzip)
                Dim FileArray2 As System.IO.FileInfo
                For Each FileArray2 In Dir2.GetFiles
                    If FileArray2.Extension = ".dazip" Then
                        'Prüfen ob Packdatei Addin enthält
                        If prüfen_ob_addin_vorhanden(FileArray2.FullName, 0) = False Then
                            Dim NewFile As New ListViewItem(FileArray2.Name, "file")
                            NewFile.SubItems.Add(FileArray2.Length.ToString)
                            NewFile.SubItems.Add(FileArray2.CreationTime.ToString("dd.MM.yyyy"))
                            NewFile.Tag = FileArray2.FullName
                            NewFile.ImageIndex = 0
                            ListView3.Items.Add(NewFile)
                        End If
                    End If
                Next
            Catch p As Exception
                MessageBox.Show(p.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            '*************************************************************************************** Override Mods
            Try ' Override
                ' Override half of mode 6: argument 0, kept on False.
                Dim Dir3 As New System.IO.DirectoryInfo(Options.myOverride)
                Dim FileArray3 As System.IO.FileInfo
                For Each FileArray3 In Dir3.GetFiles
                    If FileArray3.Extension = ".override" Then
                        'Prüfen ob Packdatei Override enthält
                        If prüfen_ob_override_vorhanden(FileArray3.FullName, 0) = False Then
                            Dim NewFile As New ListViewItem(FileArray3.Name, "file")
                            NewFile.SubItems.Add(FileArray3.Length.ToString)
                            NewFile.SubItems.Add(FileArray3.CreationTime.ToString("dd.MM.yyyy"))
                            NewFile.Tag = FileArray3.FullName
                            NewFile.ImageIndex = 1
                            ListView3.Items.Add(NewFile)
                        End If
                    End If
                Next
            Catch p As Exception
                MessageBox.Show(p.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        ElseIf sShow = 7 Then
            '*************************************************************************************** Dazip Mods
            Try ' dazip
                ' Mode 7: dazip files only, argument 0, kept on False.
                Dim Dir2 As New System.IO.DirectoryInfo(Options.myDAzip)
                Dim FileArray2 As System.IO.FileInfo
                For Each FileArray2 In Dir2.GetFiles
                    If FileArray2.Extension = ".dazip" Then
                        'Prüfen ob Packdatei Addin enthält
                        If prüfen_ob_addin_vorhanden(FileArray2.FullName, 0) = False Then
                            Dim NewFile As New ListViewItem(FileArray2.Name, "file")
                            NewFile.SubItems.Add(FileArray2.Length.ToString)
                            NewFile.SubItems.Add(FileArray2.CreationTime.ToString("dd.MM.yyyy"))
                            NewFile.Tag = FileArray2.FullName
                            NewFile.ImageIndex = 0
                            ListView3.Items.Add(NewFile)
                        End If
                    End If
                Next
            Catch p As Exception
                MessageBox.Show(p.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        ElseIf sShow = 8 Then
            '*************************************************************************************** Override Mods
            Try ' Override
                ' Mode 8: override files only, argument 0, kept on False.
                Dim Dir3 As New System.IO.DirectoryInfo(Options.myOverride)
                Dim FileArray3 As System.IO.FileInfo
                For Each FileArray3 In Dir3.GetFiles
                    If FileArray3.Extension = ".override" Then
                        'Prüfen ob Packdatei Override enthält
                        If prüfen_ob_override_vorhanden(FileArray3.FullName, 0) = False Then
                            Dim NewFile As New ListViewItem(FileArray3.Name, "file")
                            NewFile.SubItems.Add(FileArray3.Length.ToString)
                            NewFile.SubItems.Add(FileArray3.CreationTime.ToString("dd.MM.yyyy"))
                            NewFile.Tag = FileArray3.FullName
                            NewFile.ImageIndex = 1
                            ListView3.Items.Add(NewFile)
                        End If
                    End If
                Next
            Catch p As Exception
                MessageBox.Show(p.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        ElseIf sShow = 9 Then
            '*************************************************************************************** Dazip Vanilla
            Try ' dazip
                ' Mode 9: both folders, check argument 1, kept on True.
                Dim Dir2 As New System.IO.DirectoryInfo(Options.myDAzip)
                Dim FileArray2 As System.IO.FileInfo
                For Each FileArray2 In Dir2.GetFiles
                    If FileArray2.Extension = ".dazip" Then
                        'Prüfen ob Packdatei Addin enthält
                        If prüfen_ob_addin_vorhanden(FileArray2.FullName, 1) = True Then
                            Dim NewFile As New ListViewItem(FileArray2.Name, "file")
                            NewFile.SubItems.Add(FileArray2.Length.ToString)
                            NewFile.SubItems.Add(FileArray2.CreationTime.ToString("dd.MM.yyyy"))
                            NewFile.Tag = FileArray2.FullName
                            NewFile.ImageIndex = 0
                            ListView3.Items.Add(NewFile)
                        End If
                    End If
                Next
            Catch p As Exception
                MessageBox.Show(p.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try


            '*************************************************************************************** Override Vanilla
            Try ' Override
                ' Override half of mode 9, using argument 1 like the dazip half.
                Dim Dir3 As New System.IO.DirectoryInfo(Options.myOverride)
                Dim FileArray3 As System.IO.FileInfo
                For Each FileArray3 In Dir3.GetFiles
                    If FileArray3.Extension = ".override" Then
                        'Prüfen ob Packdatei Override enthält
                        If prüfen_ob_override_vorhanden(FileArray3.FullName, 1) = True Then
                            Dim NewFile As New ListViewItem(FileArray3.Name, "file")
                            NewFile.SubItems.Add(FileArray3.Length.ToString)
                            NewFile.SubItems.Add(FileArray3.CreationTime.ToString("dd.MM.yyyy"))
                            NewFile.Tag = FileArray3.FullName
                            NewFile.ImageIndex = 1
                            ListView3.Items.Add(NewFile)
                        End If
                    End If
                Next
            Catch p As Exception
                MessageBox.Show(p.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        ElseIf sShow = 10 Then
            '*************************************************************************************** Dazip Vanilla
            Try ' dazip
                ' Mode 10: dazip files only, argument 1, kept on True.
                Dim Dir2 As New System.IO.DirectoryInfo(Options.myDAzip)
                Dim FileArray2 As System.IO.FileInfo
                For Each FileArray2 In Dir2.GetFiles
                    If FileArray2.Extension = ".dazip" Then
                        'Prüfen ob Packdatei Addin enthält
                        If prüfen_ob_addin_vorhanden(FileArray2.FullName, 1) = True Then
                            Dim NewFile As New ListViewItem(FileArray2.Name, "file")
                            NewFile.SubItems.Add(FileArray2.Length.ToString)
                            NewFile.SubItems.Add(FileArray2.CreationTime.ToString("dd.MM.yyyy"))
                            NewFile.Tag = FileArray2.FullName
                            NewFile.ImageIndex = 0
                            ListView3.Items.Add(NewFile)
                        End If
                    End If
                Next
            Catch p As Exception
                MessageBox.Show(p.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        ElseIf sShow = 11 Then
            '*************************************************************************************** Override Vanilla
            Try ' Override
                ' Mode 11: override files only, argument 1, kept on True.
                Dim Dir3 As New System.IO.DirectoryInfo(Options.myOverride)
                Dim FileArray3 As System.IO.FileInfo
                For Each FileArray3 In Dir3.GetFiles
                    If FileArray3.Extension = ".override" Then
                        'Prüfen ob Packdatei Override enthält
                        If prüfen_ob_override_vorhanden(FileArray3.FullName, 1) = True Then
                            Dim NewFile As New ListViewItem(FileArray3.Name, "file")
                            NewFile.SubItems.Add(FileArray3.Length.ToString)
                            NewFile.SubItems.Add(FileArray3.CreationTime.ToString("dd.MM.yyyy"))
                            NewFile.Tag = FileArray3.FullName
                            NewFile.ImageIndex = 1
                            ListView3.Items.Add(NewFile)
                        End If
                    End If
                Next
            Catch p As Exception
                MessageBox.Show(p.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        ElseIf sShow = 12 Then
            '*************************************************************************************** Dazip Vanilla
            Try ' dazip
                ' Mode 12: both folders, check argument 2, kept on True.
                Dim Dir2 As New System.IO.DirectoryInfo(Options.myDAzip)
                Dim FileArray2 As System.IO.FileInfo
                For Each FileArray2 In Dir2.GetFiles
                    If FileArray2.Extension = ".dazip" Then
                        'Prüfen ob Packdatei Addin enthält
                        If prüfen_ob_addin_vorhanden(FileArray2.FullName, 2) = True Then
                            Dim NewFile As New ListViewItem(FileArray2.Name, "file")
                            NewFile.SubItems.Add(FileArray2.Length.ToString)
                            NewFile.SubItems.Add(FileArray2.CreationTime.ToString("dd.MM.yyyy"))
                            NewFile.Tag = FileArray2.FullName
                            NewFile.ImageIndex = 0
                            ListView3.Items.Add(NewFile)
                        End If
                    End If
                Next
            Catch p As Exception
                MessageBox.Show(p.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try


            '*************************************************************************************** Override Vanilla
            Try ' Override
                ' Override half of mode 12, using argument 2.
                Dim Dir3 As New System.IO.DirectoryInfo(Options.myOverride)
                Dim FileArray3 As System.IO.FileInfo
                For Each FileArray3 In Dir3.GetFiles
                    If FileArray3.Extension = ".override" Then
                        'Prüfen ob Packdatei Override enthält
                        If prüfen_ob_override_vorhanden(FileArray3.FullName, 2) = True Then
                            Dim NewFile As New ListViewItem(FileArray3.Name, "file")
                            NewFile.SubItems.Add(FileArray3.Length.ToString)
                            NewFile.SubItems.Add(FileArray3.CreationTime.ToString("dd.MM.yyyy"))
                            NewFile.Tag = FileArray3.FullName
                            NewFile.ImageIndex = 1
                            ListView3.Items.Add(NewFile)
                        End If
                    End If
                Next
            Catch p As Exception
                MessageBox.Show(p.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        ElseIf sShow = 13 Then
            '*************************************************************************************** Dazip Vanilla
            Try ' dazip
                ' Mode 13: dazip files only, argument 2, kept on True.
                Dim Dir2 As New System.IO.DirectoryInfo(Options.myDAzip)
                Dim FileArray2 As System.IO.FileInfo
                For Each FileArray2 In Dir2.GetFiles
                    If FileArray2.Extension = ".dazip" Then
                        'Prüfen ob Packdatei Addin enthält
                        If prüfen_ob_addin_vorhanden(FileArray2.FullName, 2) = True Then
                            Dim NewFile As New ListViewItem(FileArray2.Name, "file")
                            NewFile.SubItems.Add(FileArray2.Length.ToString)
                            NewFile.SubItems.Add(FileArray2.CreationTime.ToString("dd.MM.yyyy"))
                            NewFile.Tag = FileArray2.FullName
                            NewFile.ImageIndex = 0
                            ListView3.Items.Add(NewFile)
                        End If
                    End If
                Next
            Catch p As Exception
                MessageBox.Show(p.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        ElseIf sShow = 14 Then
            '*************************************************************************************** Override Vanilla
            Try ' Override
                ' Mode 14: override files only, argument 2, kept on True.
                Dim Dir3 As New System.IO.DirectoryInfo(Options.myOverride)
                Dim FileArray3 As System.IO.FileInfo
                For Each FileArray3 In Dir3.GetFiles
                    If FileArray3.Extension = ".override" Then
                        'Prüfen ob Packdatei Override enthält
                        If prüfen_ob_override_vorhanden(FileArray3.FullName, 2) = True Then
                            Dim NewFile As New ListViewItem(FileArray3.Name, "file")
                            NewFile.SubItems.Add(FileArray3.Length.ToString)
                            NewFile.SubItems.Add(FileArray3.CreationTime.ToString("dd.MM.yyyy"))
                            NewFile.Tag = FileArray3.FullName
                            NewFile.ImageIndex = 1
                            ListView3.Items.Add(NewFile)
                        End If
                    End If
                Next
            Catch p As Exception
                MessageBox.Show(p.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

        ' Enable repainting of the ListView.
        ListView3.EndUpdate()

        ' Set Cursor back to default
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Writes DAModmanager_Override.xml into the settings folder as a new document holding only an
    ''' XML declaration and an empty OverrideList element. XmlDocument.Save replaces any existing
    ''' file at that path, so entries already in the list are lost. Nothing is caught here, so a
    ''' missing folder or a write failure raises to the caller.
    ''' </summary>
    Private Sub xml_erstellen_Manifest()

        ' The file name is joined to Options.mySettings with a backslash, so mySettings is
        ' expected to be a folder path without a trailing separator.
        Dim strROOT As String = Options.mySettings & "\" & "DAModmanager_Override.xml"

        Dim xmlDoc As XmlDocument
        Dim xlmRoot As XmlElement
        Dim xmlProlog As XmlDeclaration

        xmlDoc = New XmlDocument
        ' Passing vbNullString as the standalone value leaves that attribute out of the
        ' declaration, giving version 1.0 and encoding UTF-8 only.
        xmlProlog = xmlDoc.CreateXmlDeclaration("1.0", "UTF-8", vbNullString)
        xlmRoot = xmlDoc.CreateElement("OverrideList")
        ' The document is still empty here, so DocumentElement is Nothing and InsertBefore places
        ' the declaration at the end, which makes it the first node. Appending the root first
        ' would put the declaration after it, and XmlDocument rejects that order.
        xmlDoc.InsertBefore(xmlProlog, xmlDoc.DocumentElement)
        xmlDoc.AppendChild(xlmRoot)
        ' Saving produces a file whose root element OverrideList has no children.
        xmlDoc.Save(strROOT)
    End Sub
End Class
