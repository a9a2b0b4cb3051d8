''' <summary>
''' Saves and restores cleaning choices as indented XML files in the folder named by xmlPath.
''' basic.xml holds the basic option checkboxes plus cookie exclusions, custom.xml lists the checked
''' custom items, and each custom item has its own file, named from its text, that lists its folders
''' and registry entries. Writers open an XmlTextWriter, apply FormatXml, write a standalone
''' document and close it. Readers return early when Dir finds no file, then walk every node and
''' match element names after lowercasing them. The shared SelectedCookies array is written as
''' Exclude elements by WriteBasicXml and refilled by ReadBasicXml.
''' </summary>
Public Class XmlReadWrite

    Public Sub WriteBasicXml(ByRef main As frmMain)
        ' Passing Nothing as the encoding makes the writer emit UTF-8, and the file is created or
        ' overwritten.
        Dim xmlOut As New Xml.XmlTextWriter(xmlPath & "\basic.xml", Nothing)

        FormatXml(xmlOut)

        ' True adds standalone="yes" to the XML declaration.
        xmlOut.WriteStartDocument(True)
        xmlOut.WriteStartElement("Basic")
        ' Checked.ToString yields "True" or "False", which ReadBasicXml assigns straight back to
        ' the checkbox.
        WriteSubElementWithAttribute(xmlOut, "DocumentHistory", "Selected", main.chkDocumentHistory.Checked.ToString)
        ' Cookies can carry Exclude children, so it is built by hand here. When unchecked, no
        ' exclusions are written, so the stored list is lost on the next save.
        If main.chkIECookies.Checked Then    'cookies
            xmlOut.WriteStartElement("Cookies")
            xmlOut.WriteAttributeString("Selected", "True")
            Dim i As Integer
            ' SelectedCookies stays Nothing until exclusions are loaded, and UBound would throw on
            ' it.
            If Not SelectedCookies Is Nothing Then
                For i = 0 To UBound(SelectedCookies)
                    xmlOut.WriteElementString("Exclude", SelectedCookies(i))
                Next
            End If
            xmlOut.WriteEndElement()
        Else
            WriteSubElementWithAttribute(xmlOut, "Cookies", "Selected", "False")
        End If
        WriteSubElementWithAttribute(xmlOut, "IETempFiles", "Selected", main.chkIETempFiles.Checked.ToString)
        WriteSubElementWithAttribute(xmlOut, "IEAutoComplete", "Selected", main.chkIEAutoComplete.Checked.ToString)
        WriteSubElementWithAttribute(xmlOut, "RecycleBin", "Selected", main.chkRecycleBin.Checked.ToString)
        WriteSubElementWithAttribute(xmlOut, "RunHistory", "Selected", main.chkRunHistory.Checked.ToString)
        WriteSubElementWithAttribute(xmlOut, "TempFiles", "Selected", main.chkTemporaryFiles.Checked.ToString)
        WriteSubElementWithAttribute(xmlOut, "WashOnStartup", "Selected", main.chkWashOnStartup.Checked.ToString)
        xmlOut.WriteEndElement()

        xmlOut.Close()
        xmlOut = Nothing
    End Sub

    ''' <summary>
    ''' Must run before anything is written. It gives four-space indentation.
    ''' </summary>
    Private Sub FormatXml(ByRef objXmlTextWriter As System.Xml.XmlTextWriter)
        objXmlTextWriter.Formatting = Xml.Formatting.Indented
        objXmlTextWriter.Indentation = 4
        objXmlTextWriter.IndentChar = " "c
    End Sub
    ''' <summary>
    ''' Writes an empty element with one attribute, for example &lt;RecycleBin Selected="True"
    ''' /&gt;.
    ''' </summary>
    Private Sub WriteSubElementWithAttribute(ByRef objXmlTextWriter As Xml.XmlTextWriter, ByVal strElementName As String, ByVal strAttributeName As String, ByVal strAttributeValue As String)
        objXmlTextWriter.WriteStartElement(strElementName)
        objXmlTextWriter.WriteAttributeString(strAttributeName, strAttributeValue)
        objXmlTextWriter.WriteEndElement()
    End Sub
    Public Sub ReadBasicXml(ByRef main As frmMain)
        Dim strValue As String
        Dim xmlIn As Xml.XmlTextReader
        Dim i As Integer

        ' A missing file leaves every checkbox at its current value.
        If Dir(xmlPath & "\basic.xml") = "" Then Exit Sub


        xmlIn = New Xml.XmlTextReader(xmlPath & "\basic.xml")
        xmlIn.WhitespaceHandling = Xml.WhitespaceHandling.None
        ' Stops the reader from resolving external resources such as a DTD.
        xmlIn.XmlResolver = Nothing

        Try
            Do While xmlIn.Read
                ' Lowercasing makes name matching ignore case.
                strValue = xmlIn.Name.ToLower
                If strValue = "documenthistory" Then
                    main.chkDocumentHistory.Checked = xmlIn.GetAttribute("Selected")
                ElseIf strValue = "cookies" Then  'cookies
                    ' The closing Cookies tag has the same name but no attribute, so only the
                    ' start tag is used.
                    If xmlIn.IsStartElement Then
                        main.chkIECookies.Checked = xmlIn.GetAttribute("Selected")
                    End If
                ElseIf strValue = "exclude" Then
                    ' This relies on Cookies coming before its Exclude children in the file. If
                    ' cookies are unchecked, SelectedCookies keeps whatever it held before.
                    If main.chkIECookies.Checked Then
                        ' The first Exclude replaces SelectedCookies with a fresh one-element
                        ' array, and later ones grow it by one. For example, three Exclude
                        ' elements fill indices 0 to 2.
                        If i = 0 Then
                            ReDim SelectedCookies(i)
                        Else
                            ReDim Preserve SelectedCookies(i)
                        End If
                        SelectedCookies(i) = xmlIn.ReadString
                        i += 1
                    End If
                ElseIf strValue = "ietempfiles" Then
                    main.chkIETempFiles.Checked = xmlIn.GetAttribute("Selected")
                ElseIf strValue = "ieautocomplete" Then
                    main.chkIEAutoComplete.Checked = xmlIn.GetAttribute("Selected")
                ElseIf strValue = "recyclebin" Then
                    main.chkRecycleBin.Checked = xmlIn.GetAttribute("Selected")
                ElseIf strValue = "runhistory" Then
                    main.chkRunHistory.Checked = xmlIn.GetAttribute("Selected")
                ElseIf strValue = "tempfiles" Then
                    main.chkTemporaryFiles.Checked = xmlIn.GetAttribute("Selected")
                ElseIf strValue = "washonstartup" Then
                    main.chkWashOnStartup.Checked = xmlIn.GetAttribute("Selected")
                End If
            Loop
        Finally
            xmlIn.Close()
        End Try
        xmlIn = Nothing
    End Sub
    'Save the items in the "custom cleaning list"
    Public Sub WriteCustomEntry(ByRef main As frmCustomEntry)
        ' The file name is the trimmed item name, so " Temp " becomes Temp.xml. Only the entry
        ' typed on the form is saved, with an empty element for the kind not chosen.
        Dim xmlOut As New Xml.XmlTextWriter(xmlPath & "\" & Trim(main.txtName.Text) & ".xml", Nothing)

        FormatXml(xmlOut)

        xmlOut.WriteStartDocument(True)
        xmlOut.WriteStartElement("Item")
        'folders
        xmlOut.WriteStartElement("Folders")
        If main.rbnFolder.Checked Then
            xmlOut.WriteElementString("Folder", main.txtValue.Text)
        Else
            xmlOut.WriteElementString("Folder", "")
        End If
        xmlOut.WriteEndElement()

        'registries
        xmlOut.WriteStartElement("RegistryEntries")

        If main.rbnRegistry.Checked Then
            ' The stored key is the hive from GetSelectedHive, a backslash, then the typed path.
            xmlOut.WriteElementString("Registry", GetSelectedHive(main) & "\" & main.txtValue.Text)
        Else
            xmlOut.WriteElementString("Registry", "")
        End If
        xmlOut.WriteEndElement()

        xmlOut.WriteEndElement()
        xmlOut.Close()
        xmlOut = Nothing
    End Sub
    ''' <summary>
    ''' Writes the existing folders and registry entries, then appends the entry typed on the form.
    ''' A first element of "" means the list is empty, and both arrays must have at least one
    ''' element because index 0 is read directly.
    ''' </summary>
    Public Sub WriteCustomEntry(ByRef main As frmCustomEntry, ByVal strFolders() As String, ByVal strRegEntries() As String)
        Dim i As Integer
        Dim xmlOut As New Xml.XmlTextWriter(xmlPath & "\" & Trim(main.txtName.Text) & ".xml", Nothing)

        FormatXml(xmlOut)

        xmlOut.WriteStartDocument(True)
        xmlOut.WriteStartElement("Item")
        'folders
        xmlOut.WriteStartElement("Folders")
        If strFolders(0) <> "" Then
            For i = 0 To UBound(strFolders)
                xmlOut.WriteElementString("Folder", strFolders(i))
            Next
        End If

        If main.rbnFolder.Checked Then
            xmlOut.WriteElementString("Folder", main.txtValue.Text)
        ElseIf strFolders(0) = "" Then
            xmlOut.WriteElementString("Folder", "")
        End If

        xmlOut.WriteEndElement()

        'registries
        xmlOut.WriteStartElement("RegistryEntries")

        If strRegEntries(0) <> "" Then
            For i = 0 To UBound(strRegEntries)
                xmlOut.WriteElementString("Registry", strRegEntries(i))
            Next
        End If

        If main.rbnRegistry.Checked Then
            xmlOut.WriteElementString("Registry", GetSelectedHive(main) & "\" & main.txtValue.Text)
        ElseIf strRegEntries(0) = "" Then
            xmlOut.WriteElementString("Registry", "")
        End If


        xmlOut.WriteEndElement()

        xmlOut.WriteEndElement()
        xmlOut.Close()
        xmlOut = Nothing
    End Sub
    ''' <summary>
    ''' Same layout as the other overloads but without a form. A Nothing array, or one whose first
    ''' element is "", produces a single empty element.
    ''' </summary>
    Public Sub WriteCustomEntry(ByVal strFileName As String, ByVal strFolders() As String, ByVal strRegEntries() As String)
        Dim i As Integer
        ' strFileName = Name of the custom item
        ' strFolders() = Folders associated with strFileName
        ' strRegEntries = registry entries associated with strFileName
        Dim xmlOut As New Xml.XmlTextWriter(xmlPath & "\" & Trim(strFileName) & ".xml", Nothing)

        FormatXml(xmlOut)

        xmlOut.WriteStartDocument(True)
        xmlOut.WriteStartElement("Item")
        'folders
        xmlOut.WriteStartElement("Folders")
        If Not strFolders Is Nothing AndAlso strFolders(0) <> "" Then
            For i = 0 To UBound(strFolders)
                xmlOut.WriteElementString("Folder", strFolders(i))
            Next
        Else
            xmlOut.WriteElementString("Folder", "")
        End If
        xmlOut.WriteEndElement()

        'registries
        xmlOut.WriteStartElement("RegistryEntries")

        If Not strRegEntries Is Nothing AndAlso strRegEntries(0) <> "" Then
            For i = 0 To UBound(strRegEntries)
                xmlOut.WriteElementString("Registry", strRegEntries(i))
            Next
        Else
            xmlOut.WriteElementString("Registry", "")
        End If
        xmlOut.WriteEndElement()

        xmlOut.WriteEndElement()
        xmlOut.Close()
        xmlOut = Nothing
    End Sub

    'Read a custom xml file
    Public Sub ReadCustomEntry(ByVal strItem As String, ByRef Folders() As String, ByRef RegEntries() As String)
        Dim xmlIn As Xml.XmlTextReader
        Dim strValue As String

        ' When the file is absent, both arrays are returned unchanged.
        If Dir(xmlPath & "\" & strItem & ".xml") = "" Then Exit Sub
        xmlIn = New Xml.XmlTextReader(xmlPath & "\" & strItem & ".xml")
        xmlIn.WhitespaceHandling = Xml.WhitespaceHandling.None
        xmlIn.XmlResolver = Nothing

        Try
            Do While xmlIn.Read
                strValue = xmlIn.Name.ToLower
                If strValue = "folder" Then
                    ' Skips empty-element tags such as the placeholders written for empty lists.
                    If Not xmlIn.IsEmptyElement Then
                        ' Fills the last slot, then grows the array by one, so the caller must
                        ' pass arrays with at least one element and the final slot stays unused.
                        ' For example, a one-element Folders array and two folders give a, b and
                        ' an empty slot, with UBound 2.
                        Folders(UBound(Folders)) = xmlIn.ReadString
                        ReDim Preserve Folders(UBound(Folders) + 1)
                    End If
                ElseIf strValue = "registry" Then
                    If Not xmlIn.IsEmptyElement Then
                        RegEntries(UBound(RegEntries)) = xmlIn.ReadString
                        ReDim Preserve RegEntries(UBound(RegEntries) + 1)
                    End If
                End If
            Loop

        Finally
            xmlIn.Close()
        End Try
        xmlIn = Nothing
    End Sub
    ''' <summary>
    ''' Checks the list items named in custom.xml. Items not named are left as they are, not
    ''' unchecked.
    ''' </summary>
    Public Sub ReadCustomXml(ByRef main As frmMain)
        Dim xmlIn As Xml.XmlTextReader
        Dim i As Integer

        Dim strItem As String
        Dim strValue As String

        If Dir(xmlPath & "\custom.xml") = "" Then Exit Sub
        xmlIn = New Xml.XmlTextReader(xmlPath & "\custom.xml")
        xmlIn.WhitespaceHandling = Xml.WhitespaceHandling.None
        xmlIn.XmlResolver = Nothing

        Try
            Do While xmlIn.Read
                strValue = xmlIn.Name.ToLower
                ' Both operands are evaluated, since And does not short-circuit. The empty Item
                ' placeholder is skipped here.
                If strValue = "item" And Not xmlIn.IsEmptyElement Then
                    strItem = xmlIn.ReadString
                    For i = 0 To main.lvwCustom.Items.Count - 1
                        ' Exact text match, and only the first matching item is checked.
                        If main.lvwCustom.Items.Item(i).Text = strItem Then
                            main.lvwCustom.Items.Item(i).Checked = True
                            Exit For
                        End If

                    Next
                End If
            Loop

        Finally
            xmlIn.Close()
        End Try
        xmlIn = Nothing
    End Sub
    ''' <summary>
    ''' Writes the text of each checked item. If none is checked, an empty Item keeps the root
    ''' element from being empty.
    ''' </summary>
    Public Sub WriteCustomXml(ByRef main As frmMain)
        Dim blnItem As Boolean
        Dim i As Integer

        Dim xmlOut As New Xml.XmlTextWriter(xmlPath & "\custom.xml", Nothing)

        FormatXml(xmlOut)

        xmlOut.WriteStartDocument(True)
        xmlOut.WriteStartElement("Custom")

        With main.lvwCustom
            For i = 0 To .Items.Count - 1
                If .Items.Item(i).Checked Then  'item is checked
                    xmlOut.WriteElementString("Item", .Items.Item(i).Text)
                    blnItem = True
                End If
            Next
            If blnItem = False Then
                xmlOut.WriteElementString("Item", "")
            End If
        End With

        xmlOut.WriteEndElement()

        xmlOut.Close()
        xmlOut = Nothing
    End Sub
    ''' <summary>
    ''' Reads every Exclude entry in basic.xml whether or not cookies are selected, and prefixes
    ''' each with "Cookie:".
    ''' </summary>
    Public Sub GetSelectedCookies(ByRef arrCookies() As String)
        Dim i As Integer
        Dim strValue As String
        Dim xmlIn As Xml.XmlTextReader

        If Dir(xmlPath & "\basic.xml") = "" Then Exit Sub

        xmlIn = New Xml.XmlTextReader(xmlPath & "\basic.xml")
        xmlIn.WhitespaceHandling = Xml.WhitespaceHandling.None
        xmlIn.XmlResolver = Nothing

        Try
            Do While xmlIn.Read
                strValue = xmlIn.Name.ToLower
                If strValue = "exclude" Then
                    ' The first match replaces arrCookies with a new array. If the file has no
                    ' Exclude elements, the caller's array is left untouched.
                    If i = 0 Then
                        ReDim arrCookies(i)
                    Else
                        ReDim Preserve arrCookies(i)
                    End If
                    arrCookies(i) = "Cookie:" & xmlIn.ReadString
                    i += 1
                End If
            Loop
        Finally
            xmlIn.Close()
        End Try
        xmlIn = Nothing
    End Sub

End Class
