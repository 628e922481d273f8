' Fills a property grid from OverrideConfig.xml in sOverridePath and, when the user changes a
' value, swaps files to match. The XML is read as root, then sections, then keys, then Value_
' children, and sections and keys are matched by their Name attribute. Each key appears under its
' section with its DefaultValue as the current value and its Value_ entries as the choices. A
' change looks up the chosen value's options file and the key's original file, finds both under
' sOverridePath and its subfolders, and copies the options file over the original. The new value
' is then written back as DefaultValue, so the next load shows the current choice. Every method
' reloads the XML from disk, and sOverridePath must be set before the form loads.
Imports System.Collections
Imports System.Xml

Public Class OverrideConfig

    ''' <summary>
    ''' Folder that holds OverrideConfig.xml and is searched, with subfolders, for the files to
    ''' copy; every method builds its path from it.
    ''' </summary>
    Public sOverridePath As String

    Private Sub OverrideConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call load_Property()
    End Sub

    Private Sub load_Property()
        ' Any failing statement is skipped and the next one runs, so a section or key missing an
        ' attribute does not stop the load.
        On Error Resume Next

        Dim KeyCount As Integer = 0
        Dim ValueCount As Integer = 0

        Dim sDescription As String = ""
        Dim sKeyName As String

        ' Holds one key's choices at a time and is cleared after they are handed to the grid, so
        ' choices do not pile up from key to key.
        Dim CustomChoicesList As New ArrayList

        Dim sOverrideConfig As String = sOverridePath & "\OverrideConfig.xml"

        Dim OverrideConfigDoc As New xmlDocument
        ' With no resolver, the document does not fetch external resources such as DTDs while
        ' loading.
        OverrideConfigDoc.XmlResolver = Nothing
        Dim RootNodeList As XmlNodeList

        OverrideConfigDoc.Load(sOverrideConfig)
        RootNodeList = OverrideConfigDoc.SelectNodes("/OverrideConfig")
        ' Clearing first stops a reload from listing the same keys twice.
        PropertyGridEx1.Item.Clear()

        Dim KeyNode As XmlNode
        Dim sSectionName As String
        Dim sDefaultValue As String

        For Each RootNode As XmlNode In RootNodeList

            For Each SectionNode As XmlNode In RootNode

                sSectionName = SectionNode.Attributes.GetNamedItem("Name").Value

                For Each KeyNode In SectionNode
                    ' Keys must be named Key_0, Key_1 and so on in order. After a gap, no later key
                    ' in that section matches.
                    If KeyNode.Name = "Key_" & KeyCount Then
                        ' Reset for each key, so a key without a Description shows none.
                        sDescription = ""
                        sKeyName = KeyNode.Attributes.GetNamedItem("Name").Value
                        sDefaultValue = KeyNode.Attributes.GetNamedItem("DefaultValue").Value

                        For Each ValueNode As XmlNode In KeyNode

                            If ValueNode.Name = "Description" Then
                                sDescription = ValueNode.InnerText
                            End If

                            ' Value entries follow the same numbering as keys, and only a match
                            ' advances the counter: children Description, Value_0, Value_1 give
                            ' two choices, while Value_0 followed by Value_2 gives only one.
                            If ValueNode.Name = "Value_" & ValueCount Then

                                Dim sValueV As String = ValueNode.Attributes.GetNamedItem("Value").Value
                                CustomChoicesList.Add(sValueV)

                                ValueCount += 1
                            End If
                        Next
                        ' Resets the counter so the next key starts again at Value_0.
                        ValueCount = 0
                        PropertyGridEx1.Item.Add(sKeyName, sDefaultValue, False, sSectionName, sDescription, True)
                        ' The item just added is the last one, so its index is Count - 1.
                        PropertyGridEx1.Item(PropertyGridEx1.Item.Count - 1).Choices = New PropertyGridEx.CustomChoices(CustomChoicesList, True)
                        CustomChoicesList.Clear()
                        KeyCount += 1
                    End If
                Next

                ' Resets the counter so each section starts again at Key_0.
                KeyCount = 0

            Next

        Next
        PropertyGridEx1.Refresh()
    End Sub

    Private Sub PropertyGridEx1_PropertyValueChanged(ByVal s As Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles PropertyGridEx1.PropertyValueChanged

        ' The parent grid item's label is the category, which load_Property set from the section
        ' Name, and the item's label is the key Name, so both can be used for lookups in the XML.
        Dim SectionName As String = PropertyGridEx1.SelectedGridItem.Parent.Label
        Dim KeyName As String = PropertyGridEx1.SelectedGridItem.Label
        Dim sValue As String = PropertyGridEx1.SelectedGridItem.Value

        Dim sOptionsFile As String = get_Options_File(SectionName, KeyName, sValue)
        Dim sOriginalFile As String = get_OriginalFile(SectionName, KeyName)

        Dim FileSearch1 As New FileSearch
        FileSearch1.NewSearch()
        FileSearch1.FileName = sOriginalFile
        FileSearch1.LookIn = sOverridePath
        FileSearch1.SearchSubFolders = True
        FileSearch1.Execute()

        ' The first file found with the original file's name is the one that gets overwritten.
        Dim Originalfile As String = FileSearch1.FoundFiles.Item(1).ToString

        Dim FileSearch2 As New FileSearch
        FileSearch2.NewSearch()
        FileSearch2.FileName = sOptionsFile
        FileSearch2.LookIn = sOverridePath
        FileSearch2.SearchSubFolders = True
        FileSearch2.Execute()

        Dim Optionfile As String = FileSearch2.FoundFiles.Item(1).ToString

        ' True allows the copy to overwrite the existing original file.
        System.IO.File.Copy(Optionfile, Originalfile, True)
        ' Saving the choice as DefaultValue makes the grid open on the same value next time.
        Call set_DefaultValue(SectionName, KeyName, sValue)

    End Sub

    ''' <summary>
    ''' Returns the OptionsFile attribute of the first Value_ entry whose Value equals sValue,
    ''' within the matching section and key, or an empty string if nothing matches.
    ''' </summary>
    Public Function get_Options_File(ByVal SectionName As String, ByVal KeyName As String, ByVal sValue As String) As String

        Dim sOptionsFile As String = ""
        Dim sOverrideConfig As String = sOverridePath & "\OverrideConfig.xml"

        Dim OverrideConfigDoc As New xmlDocument
        OverrideConfigDoc.XmlResolver = Nothing
        Dim RootNodeList As XmlNodeList

        OverrideConfigDoc.Load(sOverrideConfig)
        RootNodeList = OverrideConfigDoc.SelectNodes("/OverrideConfig")

        For Each RootNode As XmlNode In RootNodeList
            For Each SectionNode As XmlNode In RootNode
                If SectionNode.Attributes.GetNamedItem("Name").Value = SectionName Then
                    For Each KeyNode As XmlNode In SectionNode
                        If KeyNode.Attributes.GetNamedItem("Name").Value = KeyName Then
                            For Each ValueNode As XmlNode In KeyNode
                                ' Only the Value_ entries carry a Value; a Description may sit among them.
                                If ValueNode.Name.StartsWith("Value_") AndAlso ValueNode.Attributes.GetNamedItem("Value").Value = sValue Then
                                    sOptionsFile = ValueNode.Attributes.GetNamedItem("OptionsFile").Value
                                    Return sOptionsFile
                                End If
                            Next
                        End If
                    Next
                End If
            Next
        Next

        ' Reached only when no entry matched, so the result is the empty string.
        get_Options_File = sOptionsFile

    End Function

    ''' <summary>
    ''' Returns the OriginalFile attribute of the first key with a matching Name in the matching
    ''' section, or an empty string if there is none.
    ''' </summary>
    Public Function get_OriginalFile(ByVal SectionName As String, ByVal KeyName As String) As String

        Dim sOriginalFile As String = ""
        Dim sOverrideConfig As String = sOverridePath & "\OverrideConfig.xml"

        Dim OverrideConfigDoc As New xmlDocument
        OverrideConfigDoc.XmlResolver = Nothing
        Dim RootNodeList As XmlNodeList

        OverrideConfigDoc.Load(sOverrideConfig)
        RootNodeList = OverrideConfigDoc.SelectNodes("/OverrideConfig")

        For Each RootNode As XmlNode In RootNodeList
            For Each SectionNode As XmlNode In RootNode
                If SectionNode.Attributes.GetNamedItem("Name").Value = SectionName Then
                    For Each KeyNode As XmlNode In SectionNode
                        If KeyNode.Attributes.GetNamedItem("Name").Value = KeyName Then
                            sOriginalFile = KeyNode.Attributes.GetNamedItem("OriginalFile").Value
                            Return sOriginalFile
                        End If
                    Next
                End If
            Next
        Next

        get_OriginalFile = sOriginalFile

    End Function

    ''' <summary>
    ''' Only the first matching key is changed, and the file is saved only when a key matches, so an
    ''' unknown section or key leaves the file untouched.
    ''' </summary>
    Private Sub set_DefaultValue(ByVal SectionName As String, ByVal KeyName As String, ByVal sDefaultValue As String)
        Dim sOverrideConfig As String = sOverridePath & "\OverrideConfig.xml"

        Dim OverrideConfigDoc As New xmlDocument
        OverrideConfigDoc.XmlResolver = Nothing
        Dim RootNodeList As XmlNodeList

        OverrideConfigDoc.Load(sOverrideConfig)
        RootNodeList = OverrideConfigDoc.SelectNodes("/OverrideConfig")
        For Each RootNode As XmlNode In RootNodeList
            For Each SectionNode As XmlNode In RootNode
                If SectionNode.Attributes.GetNamedItem("Name").Value = SectionName Then
                    For Each KeyNode As XmlNode In SectionNode
                        If KeyNode.Attributes.GetNamedItem("Name").Value = KeyName Then
                            KeyNode.Attributes("DefaultValue").InnerText = sDefaultValue
                            OverrideConfigDoc.Save(sOverrideConfig)
                            Exit Sub
                        End If
                    Next
                End If
            Next
        Next
    End Sub

End Class
