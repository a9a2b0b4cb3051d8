''' <summary>Custom items, Browse, About and FAQ.</summary>
<TestFixture> Public Class CustomItemTests

    ''' <summary>
    ''' A scratch folder under data, made anew for each test because Reset deletes the whole data
    ''' folder.
    ''' </summary>
    Private m_Folder As String

    <SetUp> Public Sub SetUp()
        TestSupport.Reset()
        ' Reset must come first: it deletes data, so creating the folder before it would leave the
        ' value checks below facing a missing folder.
        m_Folder = TestSupport.DataFolder("logs")
        Directory.CreateDirectory(m_Folder)
    End Sub

    <Test> Public Sub CreateWritesTheItemAndListsIt()
        TestSupport.Drive(AddressOf Common.Main,
            Function(frm)
                ' Shows the second tab before Create is clicked; returning Click's True moves
                ' Drive on, and the next step gets the window then on top, the entry form.
                CType(frm, frmMain).tbcMain.SelectedIndex = 1
                Return TestSupport.Click(frm, "Create")
            End Function,
            Function(frm)
                Dim frmEntry As frmCustomEntry = CType(frm, frmCustomEntry)
                frmEntry.txtName.Text = "Logs"
                frmEntry.txtValue.Text = m_Folder
                Return TestSupport.Click(frm, "OK")
            End Function,
            Function(frm)
                ' Items(0) is the only item, since Reset emptied ini before the test.
                Assert.That(CType(frm, frmMain).lvwCustom.Items(0).Text, [Is].EqualTo("Logs"))
                Return TestSupport.CloseWindow(frm)
            End Function)
        ' Checked after Drive returns, once every window is closed; no registry entries were
        ' given, so the Registry element is empty.
        Assert.That(TestSupport.ReadIni("Logs.xml"), Does.Contain("<Folder>" & m_Folder & "</Folder>").And.Contain("<Registry />"))
    End Sub

    <Test> Public Sub EntryRefusesEachBrokenRule()
        ' An existing item named "Taken" makes the uniqueness check fail for that name.
        TestSupport.WriteItem("Taken", {m_Folder}, Nothing)
        Registry.CurrentUser.CreateSubKey("Software\cytefenTest").Close()
        Dim frm As New frmCustomEntry
        frm.Mode = "N"c
        Dim strOldFolder As String = Environment.CurrentDirectory
        ' Makes the relative value "ini" below name the scratch ini folder, which exists because
        ' WriteItem just wrote into it; the Finally puts the old directory back even when a step
        ' fails.
        Environment.CurrentDirectory = TestSupport.AppFolder
        Try
            ' The entry form is shown modally, so every case runs inside a step; each ExpectErrors
            ' call only sets text and presses OK, and opens no window, so they all fit in one
            ' step.
            TestSupport.Drive(Sub() frm.ShowDialog(),
                Function(frmTop)
                    ExpectErrors(frm, "", m_Folder, "Name cannot be Null", "")
                    ExpectErrors(frm, "Taken", m_Folder, "The Name already exists. Please enter a unique name", "")
                    ' A single space is refused as an empty value.
                    ExpectErrors(frm, "New", " ", "", "Value cannot be Null")
                    ' A path under the existing scratch folder that was never created.
                    ExpectErrors(frm, "New", m_Folder & "/missing", "", "The selected file/folder does not exist. Please check and try again")
                    frm.rbnRegistry.Checked = True
                    frm.rbnCurrentUser.Checked = True
                    ' A value with no backslash is refused as malformed, apart from whether the
                    ' key exists.
                    ExpectErrors(frm, "New", "NoBackslash", "", "Invalid Registry Entry. Please check and try again")
                    ExpectErrors(frm, "New", "Software\Missing\Name", "", "The registry entry does not exist. Please check and try again")
                    frm.rbnFolder.Checked = True
                    ' A three-letter path counts as a drive root: "ini" here.
                    frm.txtValue.Text = "ini"
                    ' This OK opens a question box instead of an error message; the next step
                    ' answers it with No.
                    Return TestSupport.Click(frm, "OK")
                End Function,
                Function(frmTop) TestSupport.Click(frmTop, "No"),
                Function(frmTop)
                    ' After No the value gets this message and the entry form stays open, so the
                    ' step closes it.
                    Assert.That(frm.ErrProvider.GetError(frm.txtValue), [Is].EqualTo("Change the selected folder and try again"))
                    Return TestSupport.CloseWindow(frm)
                End Function)
        Finally
            Environment.CurrentDirectory = strOldFolder
        End Try
        ' Every attempt was refused or declined, so no item file was ever written.
        Assert.That(File.Exists(Path.Combine(TestSupport.IniFolder, "New.xml")), [Is].False)
    End Sub

    <Test> Public Sub DetailsListAddEditAndDeleteEntries()
        Dim strSecond As String = TestSupport.DataFolder("second")
        Dim strThird As String = TestSupport.DataFolder("third")
        Directory.CreateDirectory(strSecond)
        Directory.CreateDirectory(strThird)
        ' One folder entry and one registry entry, so the two lists of the details window can be
        ' told apart.
        TestSupport.WriteItem("Logs", {m_Folder}, {"HKEY_CURRENT_USER\Software\cytefenTest\Name"})
        ' Kept outside the steps because later steps get whatever window is on top, which is
        ' sometimes the entry form.
        Dim frmDetails As frmCustomDetails = Nothing
        TestSupport.Drive(AddressOf Common.Main,
            Function(frm)
                CType(frm, frmMain).tbcMain.SelectedIndex = 1
                CType(frm, frmMain).lvwCustom.Items(0).Selected = True
                Return TestSupport.Click(frm, "Edit")
            End Function,
            Function(frm)
                frmDetails = CType(frm, frmCustomDetails)
                Assert.That(TestSupport.Listed(frmDetails.lvwDetails), [Is].EqualTo({m_Folder}))
                frmDetails.rbnRegistryEntries.Checked = True
                Assert.That(TestSupport.Listed(frmDetails.lvwDetails), [Is].EqualTo({"HKEY_CURRENT_USER\Software\cytefenTest\Name"}))
                ' Back to the folder list, so that Add adds a folder.
                frmDetails.rbnFolders.Checked = True
                Return TestSupport.Click(frm, "Add")
            End Function,
            Function(frm)
                Dim frmEntry As frmCustomEntry = CType(frm, frmCustomEntry)
                ' Adding the folder the item already has is refused as a duplicate, with no
                ' message beside the name.
                ExpectErrors(frmEntry, "Logs", m_Folder, "", "This file/folder has already been selected. Please check and try again")
                frmEntry.txtValue.Text = strSecond
                Return TestSupport.Click(frm, "OK")
            End Function,
            Function(frm)
                ' The new folder is appended after the existing one.
                Assert.That(TestSupport.Listed(frmDetails.lvwDetails), [Is].EqualTo({m_Folder, strSecond}))
                frmDetails.lvwDetails.Items(1).Selected = True
                Return TestSupport.Click(frm, "Edit")
            End Function,
            Function(frm)
                CType(frm, frmCustomEntry).txtValue.Text = strThird
                Return TestSupport.Click(frm, "OK")
            End Function,
            Function(frm)
                Assert.That(TestSupport.Listed(frmDetails.lvwDetails), [Is].EqualTo({m_Folder, strThird}))
                ' The edit is saved to Logs.xml at once: the third folder replaces the second.
                Assert.That(TestSupport.ReadIni("Logs.xml"), Does.Contain(strThird).And.Not.Contain(strSecond))
                frmDetails.lvwDetails.Items(0).Selected = True
                ' Delete asks first; the next step answers Yes.
                Return TestSupport.Click(frm, "Delete")
            End Function,
            Function(frm) TestSupport.Click(frm, "Yes"),
            Function(frm)
                Assert.That(TestSupport.Listed(frmDetails.lvwDetails), [Is].EqualTo({strThird}))
                ' Closes the details window; the last step then closes the main window.
                Return TestSupport.Click(frm, "Close")
            End Function,
            AddressOf TestSupport.CloseWindow)
        ' The trailing "<" matches m_Folder only as a whole element value, while the registry
        ' entry is kept.
        Assert.That(TestSupport.ReadIni("Logs.xml"), Does.Not.Contain(m_Folder & "<").And.Contain("cytefenTest\Name"))
    End Sub

    <Test> Public Sub DeleteRemovesTheItemAfterYes()
        TestSupport.WriteItem("Logs", {m_Folder}, Nothing)
        TestSupport.WriteItem("Kept", {m_Folder}, Nothing)
        ' Both items are checked in custom.xml, so deleting one must also take it out of that
        ' list.
        TestSupport.WriteCustom("Logs", "Kept")
        TestSupport.Drive(AddressOf Common.Main,
            Function(frm)
                CType(frm, frmMain).tbcMain.SelectedIndex = 1
                For Each itm As ListViewItem In CType(frm, frmMain).lvwCustom.Items
                    ' Selected is set for every item, so only Logs stays selected.
                    itm.Selected = (itm.Text = "Logs")
                Next
                Return TestSupport.Click(frm, "Delete")
            End Function,
            Function(frm) TestSupport.Click(frm, "Yes"),
            Function(frm)
                Assert.That(CType(frm, frmMain).lvwCustom.Items.Count, [Is].EqualTo(1))
                Return TestSupport.CloseWindow(frm)
            End Function)
        Assert.That(File.Exists(Path.Combine(TestSupport.IniFolder, "Logs.xml")), [Is].False)
        ' The remaining item stays checked while the deleted one is gone from custom.xml.
        Assert.That(TestSupport.ReadIni("custom.xml"), Does.Contain("<Item>Kept</Item>").And.Not.Contain("Logs"))
    End Sub

    ''' <summary>
    ''' With txtValue empty, Browse uses the generic folder chooser, DirectoryDialog.
    ''' </summary>
    <Test> Public Sub BrowseWithNoFolderOpensTheFolderChooser()
        Dim frm As New frmCustomEntry
        frm.Mode = "N"c
        TestSupport.Drive(Sub() frm.ShowDialog(),
            Function(frmTop) TestSupport.Click(frm, "Browse"),
            Function(frmTop)
                Assert.That(frmTop, [Is].Not.SameAs(frm))
                For Each ctl As Control In frmTop.Controls
                    If TypeOf ctl Is TreeView Then
                        ' Picks "Personal" among the children of the tree's first root node.
                        For Each nodFolder As TreeNode In CType(ctl, TreeView).Nodes(0).Nodes
                            If nodFolder.Text = "Personal" Then CType(ctl, TreeView).SelectedNode = nodFolder
                        Next
                    End If
                Next
                Return TestSupport.Click(frmTop, "OK")
            End Function,
            Function(frmTop)
                ' DirectoryDialog only sets Selected on OK, and that path is what fills txtValue.
                Assert.That(frm.txtValue.Text, [Is].EqualTo(Environment.GetFolderPath(Environment.SpecialFolder.Personal)))
                Return TestSupport.CloseWindow(frm)
            End Function)
    End Sub

    <Test> Public Sub AboutOpensCentredAndTheFaqShips()
        TestSupport.Drive(AddressOf Common.Main,
            Function(frm)
                CType(frm, frmMain).MenuHelpAbout.PerformClick()
                ' The menu click opens no button the step can press, so the step returns True by
                ' itself.
                Return True
            End Function,
            Function(frm)
                Dim scrScreen As Screen = Screen.FromControl(frm)
                Assert.That(frm, [Is].TypeOf(Of frmAbout))
                ' Centred on the screen within one pixel, using integer halves: a 400-wide form on
                ' a 1920-wide screen is expected at Left 760.
                Assert.That({frm.Left, frm.Top}, [Is].EqualTo({(scrScreen.Bounds.Width - frm.Width) \ 2, (scrScreen.Bounds.Height - frm.Height) \ 2}).Within(1))
                Return TestSupport.CloseWindow(frm)
            End Function,
            AddressOf TestSupport.CloseWindow)
        ' faq.htm must sit in a help folder next to the program's assembly.
        Assert.That(File.Exists(Path.Combine(Path.GetDirectoryName(GetType(frmMain).Assembly.Location), "help", "faq.htm")), [Is].True)
    End Sub

    ' Presses OK and checks the messages beside the name and the value.
    Private Shared Sub ExpectErrors(ByVal frm As frmCustomEntry, ByVal strName As String, ByVal strValue As String, ByVal strNameError As String, ByVal strValueError As String)
        frm.txtName.Text = strName
        frm.txtValue.Text = strValue
        ' Clearing both messages first stops a message left over from an earlier case from passing
        ' this one.
        frm.ErrProvider.SetError(frm.txtName, "")
        frm.ErrProvider.SetError(frm.txtValue, "")
        frm.btnOK.PerformClick()
        ' The failure message names the case by its name and value.
        Assert.That({frm.ErrProvider.GetError(frm.txtName), frm.ErrProvider.GetError(frm.txtValue)}, [Is].EqualTo({strNameError, strValueError}), strName & " / " & strValue)
    End Sub

End Class
