''' <summary>Start, change tracking and Apply on the main window.</summary>
<TestFixture> Public Class MainWindowTests

    <SetUp> Public Sub SetUp()
        TestSupport.Reset()
    End Sub

    <Test> Public Sub StartShowsTheSavedOptionsAndItems()
        ' Three options are selected and one cookie is kept; RecycleBin is left unselected, so its
        ' box must come up unchecked.
        TestSupport.WriteBasic("DocumentHistory,Cookies,TempFiles", "keep.example")
        TestSupport.WriteItem("Alpha", {"/nowhere"}, Nothing)
        TestSupport.WriteItem("Beta", {"/nowhere"}, Nothing)
        ' Both items exist, but only Beta is checked in custom.xml.
        TestSupport.WriteCustom("Beta")
        ' An old error log that starting the program is expected to delete.
        File.WriteAllText(TestSupport.ErrorLog, "old")

        TestSupport.Drive(AddressOf Common.Main,
            Function(frm)
                Dim frmShown As frmMain = CType(frm, frmMain)
                Assert.That({frmShown.chkDocumentHistory.Checked, frmShown.chkIECookies.Checked, frmShown.chkTemporaryFiles.Checked, frmShown.chkRecycleBin.Checked}, [Is].EqualTo({True, True, True, False}))
                Assert.That(Common.SelectedCookies, [Is].EqualTo({"keep.example"}))
                Assert.That(frmShown.lvwCustom.Items.Count, [Is].EqualTo(2))
                For Each itm As ListViewItem In frmShown.lvwCustom.Items
                    Assert.That(itm.Checked, [Is].EqualTo(itm.Text = "Beta"), itm.Text)
                Next
                ' Keep follows the cookie box, and nothing has changed yet, so Apply is off and
                ' Run is on.
                Assert.That({frmShown.btnKeep.Enabled, frmShown.btnApply.Enabled, frmShown.btnRun.Enabled}, [Is].EqualTo({True, False, True}))
                Assert.That(File.Exists(TestSupport.ErrorLog), [Is].False)
                frmShown.chkIECookies.Checked = False
                Assert.That(frmShown.btnKeep.Enabled, [Is].False)
                ' Rechecking puts back the saved state, so closing does not bring up the apply
                ' question that ClosingWithChangesOffersToApplyThem answers.
                frmShown.chkIECookies.Checked = True
                Return TestSupport.CloseWindow(frm)
            End Function)
    End Sub

    <Test> Public Sub ChangingAnOptionOrItemTurnsApplyOnUntilUndone()
        TestSupport.WriteItem("Alpha", {"/nowhere"}, Nothing)
        Dim frm As frmMain = ShowMain()
        frm.chkRecycleBin.Checked = True
        ' Apply and Run always flip together, and undoing the change turns them back.
        Assert.That({frm.btnApply.Enabled, frm.btnRun.Enabled}, [Is].EqualTo({True, False}))
        frm.chkRecycleBin.Checked = False
        Assert.That({frm.btnApply.Enabled, frm.btnRun.Enabled}, [Is].EqualTo({False, True}))
        ' The item's check counts as a change on the Custom tab, so that tab is selected first.
        frm.tbcMain.SelectedTab = frm.tbpCustom
        frm.lvwCustom.Items(0).Checked = True
        Assert.That({frm.btnApply.Enabled, frm.btnRun.Enabled}, [Is].EqualTo({True, False}))
        frm.lvwCustom.Items(0).Checked = False
        Assert.That({frm.btnApply.Enabled, frm.btnRun.Enabled}, [Is].EqualTo({False, True}))
        frm.Dispose()
    End Sub

    <Test> Public Sub KeepListCountsAsChangedOnlyWhenItDiffers()
        Dim frm As frmMain = ShowMain()
        ' Each case pairs a keep list with the expected Apply state: {b, a} holds the same names
        ' in another order and counts as unchanged, while a missing name, a different name or
        ' Nothing counts as changed.
        Common.SavedData.SelectedCookies = {"a", "b"}
        For Each arrCase As Object() In {New Object() {New String() {"a"}, True}, New Object() {New String() {"b", "a"}, False},
                                         New Object() {New String() {"c", "a"}, True}, New Object() {Nothing, True}}
            Common.SelectedCookies = CType(arrCase(0), String())
            Common.ToggleApplyBtn(frm)
            Assert.That(frm.btnApply.Enabled, [Is].EqualTo(arrCase(1)), String.Join(",", If(Common.SelectedCookies, {"Nothing"})))
        Next
        ' An emptied keep list, as OK leaves it, equals no saved list.
        Common.SavedData.SelectedCookies = Nothing
        Common.SelectedCookies = {""}
        Common.ToggleApplyBtn(frm)
        Assert.That(frm.btnApply.Enabled, [Is].False)
        frm.Dispose()
    End Sub

    <Test> Public Sub ApplyWritesTheXmlAndTheStartupValue()
        TestSupport.WriteItem("Alpha", {"/nowhere"}, Nothing)
        Dim frm As frmMain = ShowMain()
        frm.chkIECookies.Checked = True
        Common.SelectedCookies = {"keep.example"}
        frm.chkWashOnStartup.Checked = True
        frm.lvwCustom.Items(0).Checked = True
        frm.btnApply.PerformClick()

        ' A successful Apply becomes the new saved state, so Apply turns off again.
        Assert.That({frm.btnApply.Enabled, frm.btnRun.Enabled}, [Is].EqualTo({False, True}))
        Assert.That(TestSupport.ReadIni("basic.xml"), Does.Contain("<Cookies Selected=""True"">").And.Contain("<Exclude>keep.example</Exclude>").And.Contain("<WashOnStartup Selected=""True"" />"))
        Assert.That(TestSupport.ReadIni("custom.xml"), Does.Contain("<Item>Alpha</Item>"))
        ' The startup value lives under HKEY_CURRENT_USER's Run key and runs the program with the
        ' Auto argument.
        Dim rgyRun As RegistryKey = Registry.CurrentUser.OpenSubKey(TestSupport.RunKey)
        ' Named after the program's product name, whatever runs it.
        Assert.That(rgyRun.GetValue("cytefen"), [Is].EqualTo(Application.ExecutablePath & " Auto"))

        frm.chkWashOnStartup.Checked = False
        frm.lvwCustom.Items(0).Checked = False
        frm.btnApply.PerformClick()
        ' Turning the option off and applying removes the value and leaves the key empty.
        Assert.That(Registry.CurrentUser.OpenSubKey(TestSupport.RunKey).GetValueNames, [Is].Empty)
        Assert.That(TestSupport.ReadIni("custom.xml"), Does.Not.Contain("<Item>Alpha</Item>"))
        ' Checked again on the Custom tab after an Apply that saved no item, it is a change again.
        frm.tbcMain.SelectedTab = frm.tbpCustom
        frm.lvwCustom.Items(0).Checked = True
        Assert.That({frm.btnApply.Enabled, frm.btnRun.Enabled}, [Is].EqualTo({True, False}))
        frm.Dispose()
    End Sub

    <Test> Public Sub ClosingWithChangesOffersToApplyThem()
        Dim frm As frmMain = Nothing
        TestSupport.Drive(
            Sub()
                frm = New frmMain
                ' The saved snapshot is taken before the window opens, so the change made in the
                ' step is measured from it.
                Common.UpdateSavedBasicData(frm)
                frm.ShowDialog()
            End Sub,
            Function(frmTop)
                frm.chkRunHistory.Checked = True
                ' Exit finds an unsaved change and asks; the last step answers Yes, and that Apply
                ' writes RunHistory to basic.xml.
                frm.mnuExit.PerformClick()
                Return True
            End Function,
            Function(frmTop) TestSupport.Click(frmTop, "Yes"))
        Assert.That(TestSupport.ReadIni("basic.xml"), Does.Contain("<RunHistory Selected=""True"" />"))
    End Sub

    ' The main window shown, with what Start reads saved.
    Private Function ShowMain() As frmMain
        Dim frm As New frmMain
        Dim objXml As New XmlReadWrite
        objXml.ReadBasicXml(frm)
        ' Each snapshot follows its read, so the values just loaded count as the saved state and
        ' Apply starts off.
        Common.UpdateSavedBasicData(frm)
        ' PopulateCustom is not public, so it is called by reflection; it runs before
        ' ReadCustomXml, and the custom snapshot is taken after both.
        GetType(frmMain).Assembly.GetType("cytefen.Common").GetMethod("PopulateCustom", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, {frm})
        objXml.ReadCustomXml(frm)
        Common.UpdateSavedCustomData(frm)
        ' Shown without a modal loop, so the test can act on the window directly, without Drive.
        frm.Show()
        Return frm
    End Function

End Class
