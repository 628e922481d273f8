''' <summary>
''' Lets the user view and edit DragonAge.ini settings described by a mod's DA_ini_config.xml, which
''' is found under sModPath, so sModPath must be set before the form loads. On load, the XML
''' sections are checked against the ini text. At the first section missing from the ini, the user
''' is asked once whether to write default values for all configured keys, and declining closes the
''' form. load_Property then fills the grid with one entry per key, grouped by section, showing the
''' current ini value and the choices from the XML. Each grid edit is written straight back to the
''' ini.
''' </summary>
Public Class Mod_settings

    Public sModPath As String

    Private Sub Mod_settings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Any failure, such as a missing XML file or a section without a Name attribute, is
        ' skipped and execution continues with the next statement.
        On Error Resume Next

        Dim sDA_ini_config As String
        sDA_ini_config = sModPath & "\DA_ini_config.xml"

        Dim xml As New Xml.XmlDocument
        xml.XmlResolver = Nothing
        Dim Nodes As Xml.XmlNodeList
        xml.Load(sDA_ini_config)
        Nodes = xml.SelectNodes("/DAiniConfig/Section")

        Dim node As Xml.XmlNode
        Dim sSectionName As String
        PropertyGridEx1.Item.Clear()

        For Each node In Nodes
            sSectionName = node.Attributes.GetNamedItem("Name").Value

            ' This is a plain substring test on the whole file text, so a header counts as present
            ' if the bracketed name appears anywhere, even outside a header line.
            If Not FindStringInStream("[" & sSectionName & "]") Then
                Dim Frage As MsgBoxResult
                Frage = MsgBox("they want to add the entries to the ini DragonAge.ini?", vbYesNo, "add entries to DragonAge.ini")
                If Frage = vbYes Then
                    ini_eintrag_hinzufügen()

                    Exit For
                Else
                    Me.Close()
                    Exit For
                End If
            End If

        Next

        load_Property()

    End Sub

    Private Sub load_Property()

        On Error Resume Next

        Dim sDA_ini_config As String
        Dim sDragonAge As String
        sDragonAge = Options.mySettings & "\DragonAge.ini"
        sDA_ini_config = sModPath & "\DA_ini_config.xml"

        Dim xml As New Xml.XmlDocument
        xml.XmlResolver = Nothing
        Dim Nodes As Xml.XmlNodeList
        xml.Load(sDA_ini_config)
        Nodes = xml.SelectNodes("/DAiniConfig/Section")

        Dim node As Xml.XmlNode
        Dim sSectionName As String

        Dim Anode As Xml.XmlNode
        Dim sDescription As String = ""
        Dim values As New ArrayList
        Dim i As Integer = 0
        Dim v As Integer = 0

        Dim sValue As String
        PropertyGridEx1.Item.Clear()



        For Each node In Nodes
            sSectionName = node.Attributes.GetNamedItem("Name").Value


            For Each Anode In node
                ' Keys must be named Key_0, Key_1 and so on, in document order. i only advances on
                ' a match, so a gap ends the section: Key_0 followed by Key_2 shows only Key_0.
                ' The counter restarts at 0 for each section.
                If Anode.Name = "Key_" & i Then
                    ' Reset for each key, so a key without a Description shows none.
                    sDescription = ""

                    For Each dnode As Xml.XmlNode In Anode

                        If dnode.Name = "Description" Then
                            sDescription = dnode.InnerText
                        End If

                        ' Choices follow the same consecutive rule as keys (Value_0, Value_1 and
                        ' so on), and v restarts for each key.
                        If dnode.Name = "Value_" & v Then
                            sValue = dnode.InnerText
                            values.Add(sValue)
                            v = v + 1
                        End If
                    Next
                    v = 0

                    ' The grid category is the section name, which the value-changed handler reads
                    ' back as the ini section; the shown value is the current ini entry, or empty
                    ' if absent.
                    PropertyGridEx1.Item.Add(Anode.Attributes.GetNamedItem("Name").Value, ini.GetINIString(sDragonAge, sSectionName, Anode.Attributes.GetNamedItem("Name").Value, "", 1024), False, sSectionName, sDescription, True)
                    PropertyGridEx1.Item.Item(PropertyGridEx1.Item.Count - 1).Choices = New PropertyGridEx.CustomChoices(values, True)
                    values.Clear()
                    i += 1
                End If
            Next
            i = 0
        Next

        PropertyGridEx1.Refresh()

    End Sub

    Private Sub ini_eintrag_hinzufügen()

        On Error Resume Next

        Dim sDA_ini_config As String
        Dim sDragonAge As String
        sDragonAge = Options.mySettings & "\DragonAge.ini"
        sDA_ini_config = sModPath & "\DA_ini_config.xml"


        Dim xml As New Xml.XmlDocument
        xml.XmlResolver = Nothing
        Dim Nodes As Xml.XmlNodeList
        xml.Load(sDA_ini_config)
        Nodes = xml.SelectNodes("/DAiniConfig/Section")

        Dim node As Xml.XmlNode
        Dim sSectionName As String

        Dim Anode As Xml.XmlNode
        Dim i As Integer = 0


        For Each node In Nodes
            sSectionName = node.Attributes.GetNamedItem("Name").Value

            For Each Anode In node
                If Anode.Name = "Key_" & i Then

                    ' Writes each configured key's DefaultValue, replacing any value already
                    ' present for that key in that section.
                    ini.SetINIString(sDragonAge, sSectionName, Anode.Attributes.GetNamedItem("Name").Value, Anode.Attributes.GetNamedItem("DefaultValue").Value)

                    i = i + 1
                End If
            Next
            i = 0
        Next


    End Sub

    ''' <summary>
    ''' Returns False when the file cannot be read, because the skipped errors leave the Return
    ''' unexecuted; a missing DragonAge.ini therefore leads to the prompt to add entries.
    ''' </summary>
    Private Function FindStringInStream(ByVal Search As String) As Boolean
        On Error Resume Next
        Dim dragonage_ini As String
        dragonage_ini = Options.mySettings & "\DragonAge.ini"

        Dim sr As New IO.StreamReader(dragonage_ini)
        Dim sStream As String = sr.ReadToEnd
        sr.Close()

        Return sStream.IndexOf(Search) <> -1
    End Function


    Private Sub PropertyGridEx1_PropertyValueChanged(ByVal s As System.Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles PropertyGridEx1.PropertyValueChanged
        Dim ini_file As String
        ini_file = Options.mySettings & "\DragonAge.ini"

        ' Section and key come from the selected item's parent category and its label, as set up
        ' in load_Property.
        ini.SetINIString(ini_file, PropertyGridEx1.SelectedGridItem.Parent.Label, PropertyGridEx1.SelectedGridItem.Label, PropertyGridEx1.SelectedGridItem.Value)

    End Sub

End Class
