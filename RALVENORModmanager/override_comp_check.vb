' Finds which installed override packages list the same files as the package selected in
' Form1.ListView4, and marks them in that list. The package data comes from
' DAModmanager_Override.xml in the Settings folder given by Options.mySettings.
' CheckForCompatibility locates the selected package's entry by name and passes each of its files
' to CheckCompatibility. CheckCompatibility scans every package for that file name and returns the
' names of the packages that list it. Any exception in the outer method is shown as a message box
' rather than raised.
Imports System.Xml
Module override_comp_check

    Public Sub CheckForCompatibility(ByVal Index As Integer)
        ' Stays "compatible" unless at least one conflicting file is found.
        Dim myProceeding As String = "override is compatible"

        Try

            Dim Xml_File As String = mySettings & "\DAModmanager_Override.xml"

            Dim myXmlDocument As New XmlDocument
            myXmlDocument.Load(Xml_File)
            Dim myXmlNodeList As XmlNodeList = myXmlDocument.SelectNodes("/OverrideList/OverrideItem")

            Dim myXmlNode As XmlNode
            Dim myXmlChildNode As XmlNode
            Dim myXmlFileNode As XmlNode
            Dim i As Integer
            Dim j As Integer

            ' An index of -1 skips the whole check, so the message still reports the package as
            ' compatible.
            If Index <> -1 Then
                ' All items are reset to image 5 first, so marks from an earlier check do not
                ' carry over.
                For i = 0 To Form1.ListView4.Items.Count - 1
                    Form1.ListView4.Items(i).ImageIndex = 5
                Next

                For Each myXmlNode In myXmlNodeList
                    ' An item without a Name attribute makes GetNamedItem return Nothing, and
                    ' reading its Value then throws; the Catch below reports that.
                    If myXmlNode.Attributes.GetNamedItem("Name").Value = Form1.ListView4.Items(Index).Text Then

                        For Each myXmlChildNode In myXmlNode
                            If myXmlChildNode.Name = "FileList" Then

                                For Each myXmlFileNode In myXmlChildNode

                                    Dim myFileName As String = myXmlFileNode.InnerText

                                    ' The selected package's own entry counts once, so a conflict
                                    ' needs more than one name. For example, "x.dds" listed in A
                                    ' (selected) and B returns ["A","B"], and both items get image
                                    ' 3.
                                    If CheckCompatibility(Index, myFileName).Count > 1 Then
                                        For j = 0 To CheckCompatibility(Index, myFileName).Count - 1
                                            Dim myName As String = CheckCompatibility(Index, myFileName).Item(j)
                                            ' Every list item whose text equals the name is
                                            ' marked, not just the first one.
                                            For k = 0 To Form1.ListView4.Items.Count - 1
                                                If Form1.ListView4.Items(k).Text = myName Then
                                                    Form1.ListView4.Items(k).ImageIndex = 3
                                                    myProceeding = "override is not compatible"
                                                End If
                                            Next
                                        Next
                                    End If

                                Next
                            End If
                        Next
                    End If
                Next
            End If

            MsgBox(myProceeding)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the XML on each call and returns one name for each file entry, in any package, whose
    ''' text equals FileName exactly. A package that lists the same file twice therefore appears
    ''' twice.
    ''' </summary>
    Private Function CheckCompatibility(ByVal index As Integer, ByVal FileName As String) As ArrayList
        ' A failing statement is skipped and execution continues, so load or parse errors yield a
        ' partial or empty list instead of an exception.
        On Error Resume Next

        Dim myFileInfo As New System.IO.FileInfo(FileName)
        Dim myXmlChildNode As XmlNode
        Dim myXmlNode1 As XmlNode

        Dim myArray = New ArrayList
        Dim Xml_File As String = mySettings & "\DAModmanager_Override.xml"

        Dim myXmlDocument As New XmlDocument
        myXmlDocument.Load(Xml_File)
        Dim myXmlNodeList As XmlNodeList = myXmlDocument.SelectNodes("/OverrideList/OverrideItem")

        For Each myXmlNode1 In myXmlNodeList
            For Each myXmlChildNode In myXmlNode1
                If myXmlChildNode.Name = "FileList" Then
                    For Each myXmlOverride In myXmlChildNode
                        ' Entries named OverrideConfig.xml or Thumbs.db are never matched, and
                        ' when FileName has a .txt extension nothing matches; none of these can
                        ' report a conflict.
                        If myXmlOverride.InnerText <> "OverrideConfig.xml" Then
                            If myXmlOverride.InnerText <> "Thumbs.db" Then
                                If myFileInfo.Extension <> ".txt" Then
                                    If myXmlOverride.InnerText = FileName Then
                                        myArray.Add(myXmlNode1.Attributes.GetNamedItem("Name").Value)
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            Next
        Next
        Return myArray
    End Function

End Module
