''' <summary>The wash window, its error log and the silent run.</summary>
<TestFixture> Public Class WashTests

    ''' <summary>
    ''' Reset runs before every test, so each test builds its own settings, registry values and
    ''' files from the same starting state.
    ''' </summary>
    <SetUp> Public Sub SetUp()
        TestSupport.Reset()
    End Sub

    <Test> Public Sub RunWashesRegistryTempFilesAndCustomItems()
        ' Three basic washes are chosen by name. RecycleBin is left out, which is why its label is
        ' expected to carry no success text after the run.
        TestSupport.WriteBasic("IEAutoComplete,RunHistory,TempFiles")
        ' SeedKey gives each key both values and a "child" subkey, so the later asserts can check
        ' that the wash cleared both kinds.
        SeedKey(TestSupport.TypedUrlsKey, "url1", "url2")
        SeedKey(TestSupport.RunMruKey, "a", "MRUList")
        ' The seeded value names are capitalised as "Name" and "Other". The custom item below
        ' refers to "name" in lower case, and the final assert checks which values remain.
        SeedKey("Software\cytefenTest", "Name", "Other")
        ' The temp folder gets a nested subfolder and a loose file. The wash must empty it,
        ' including the nested file, but leave the folder itself in place.
        Dim strTemp As String = Path.GetTempPath
        Directory.CreateDirectory(Path.Combine(strTemp, "sub"))
        File.WriteAllText(Path.Combine(strTemp, "sub", "x.tmp"), "x")
        File.WriteAllText(Path.Combine(strTemp, "y.tmp"), "y")
        Dim strJunk As String = TestSupport.DataFolder("junk")
        Directory.CreateDirectory(Path.Combine(strJunk, "deep"))
        File.WriteAllText(Path.Combine(strJunk, "deep", "z.txt"), "z")
        ' The custom item names one folder to empty and one registry value under the seeded key.
        ' Only "Scratch" is passed to WriteCustom, so it is the only item that runs.
        TestSupport.WriteItem("Scratch", {strJunk}, {"HKEY_CURRENT_USER\Software\cytefenTest\name"})
        ' "Unchecked" points at the app folder but is never listed in WriteCustom. The last assert
        ' checks that the ini folder still exists after the run.
        TestSupport.WriteItem("Unchecked", {TestSupport.AppFolder}, Nothing)
        TestSupport.WriteCustom("Scratch")

        ' RunWash waits until the status label shows the success text and then closes the window,
        ' so every assert below sees the finished state.
        Dim frm As frmAppRun = RunWash(New frmAppRun, "Washing completed successfully")

        ' Results are read back through GetError on the form's two providers: washSuccess holds
        ' "Success" for each label that passed.
        For Each lbl As Label In {frm.lblIEAutoComplete, frm.lblRunHistory, frm.lblTempFiles, frm.lblCustomItems}
            Assert.That(frm.washSuccess.GetError(lbl), [Is].EqualTo("Success"), lbl.Name)
        Next
        Assert.That(frm.washSuccess.GetError(frm.lblRecycleBin), [Is].Empty)
        ' With no failures, the error log button stays disabled.
        Assert.That(frm.btnViewErrorLog.Enabled, [Is].False)
        For Each strKey As String In {TestSupport.TypedUrlsKey, TestSupport.RunMruKey}
            Dim rgyKey As RegistryKey = Registry.CurrentUser.OpenSubKey(strKey)
            Assert.That(rgyKey.GetValueNames, [Is].Empty, strKey)
            Assert.That(rgyKey.GetSubKeyNames, [Is].Empty, strKey)
        Next
        ' Both checks are needed: the folder's contents are gone, nested ones included, but the
        ' folder remains.
        Assert.That(Directory.GetFileSystemEntries(strTemp), [Is].Empty)
        Assert.That(Directory.Exists(strTemp), [Is].True)
        Assert.That(Directory.GetFileSystemEntries(strJunk), [Is].Empty)
        ' Value names are lowered before the delete, so only a lower-case name goes.
        Assert.That(Registry.CurrentUser.OpenSubKey("Software\cytefenTest").GetValueNames, [Is].EqualTo({"Name", "Other"}))
        Assert.That(Directory.Exists(TestSupport.IniFolder), [Is].True)
    End Sub

    <Test> Public Sub AFailingItemIsMarkedAndLogged()
        ' An empty basic list means only the custom items run, so only lblCustomItems gets a mark.
        TestSupport.WriteBasic("")
        ' "Broken" names a key under HKCU that the test never creates. "Fine" names a data folder
        ' that is also never created, yet it is not expected to cause an error.
        TestSupport.WriteItem("Broken", Nothing, {"HKEY_CURRENT_USER\NoSubKey"})
        TestSupport.WriteItem("Fine", {TestSupport.DataFolder("missing")}, Nothing)
        TestSupport.WriteCustom("Broken", "Fine")

        ' The steps follow the windows in order: the run window once it reports errors, the error
        ' log opened from it, and the run window again to close it.
        TestSupport.Drive(Sub() Call New frmAppRun().ShowDialog(),
            Function(frm) CType(frm, frmAppRun).lblDisplay.Text = "Washing completed with errors",
            Function(frm)
                Dim frmRun As frmAppRun = CType(frm, frmAppRun)
                Assert.That(frmRun.washError.GetError(frmRun.lblCustomItems), [Is].EqualTo("Error occured while processing <Broken>"))
                ' One failing item clears the label's success mark, even though "Fine" caused no
                ' error.
                Assert.That(frmRun.washSuccess.GetError(frmRun.lblCustomItems), [Is].Empty)
                Assert.That(File.ReadAllText(TestSupport.ErrorLog), Does.Contain("Source : Custom Item Broken"))
                Return TestSupport.Click(frm, "View Error Log")
            End Function,
            Function(frm)
                ' The log viewer shows the entry's source line first, followed by an "Error  : "
                ' line joined with CRLF.
                Assert.That(CType(frm, frmErrorLog).txtError.Text, Does.StartWith("Source : Custom Item Broken" & vbCrLf & "Error  : "))
                Return TestSupport.Click(frm, "Close")
            End Function,
            Function(frm) TestSupport.Click(frm, "Close"))
    End Sub

    <Test> Public Sub AutoWashesWithoutTheMainWindowAndClosesItself()
        ' The built .dll and .exe files are copied into a fresh folder with its own ini subfolder,
        ' so the launched program starts beside the ini files written below.
        Dim strApp As String = TestSupport.DataFolder("app")
        Dim strBuilt As String = Path.GetDirectoryName(GetType(frmMain).Assembly.Location)
        Directory.CreateDirectory(Path.Combine(strApp, "ini"))
        For Each strFile As String In Directory.GetFiles(strBuilt)
            If strFile.EndsWith(".dll") OrElse strFile.EndsWith(".exe") Then File.Copy(strFile, Path.Combine(strApp, Path.GetFileName(strFile)))
        Next
        Dim strJunk As String = TestSupport.DataFolder("junk")
        Directory.CreateDirectory(strJunk)
        File.WriteAllText(Path.Combine(strJunk, "z.txt"), "z")
        ' basic.xml marks TempFiles as not selected. custom.xml lists Junk, and Junk.xml names the
        ' junk folder as the one to empty.
        File.WriteAllText(Path.Combine(strApp, "ini", "basic.xml"), "<Basic><TempFiles Selected=""False"" /></Basic>")
        File.WriteAllText(Path.Combine(strApp, "ini", "Junk.xml"), "<Item><Folders><Folder>" & strJunk & "</Folder></Folders></Item>")
        File.WriteAllText(Path.Combine(strApp, "ini", "custom.xml"), "<Custom><Item>Junk</Item></Custom>")

        ' The copy is started under mono with the Auto argument. The test never touches a window,
        ' so the program must finish and exit on its own within 60 seconds.
        Dim prcWash As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(strApp, "cytefen.exe") & """ Auto") With {.UseShellExecute = False})
        Assert.That(prcWash.WaitForExit(60000), [Is].True, "the run window closed itself")
        Assert.That(File.Exists(Path.Combine(strJunk, "z.txt")), [Is].False)
        ' The absence of err/errlog.txt shows that the silent run logged no errors.
        Assert.That(File.Exists(Path.Combine(strApp, "err", "errlog.txt")), [Is].False)
    End Sub

    ''' <summary>
    ''' Creates or opens the key under HKCU, sets each named value to the text "value", adds an
    ''' empty "child" subkey and closes both handles.
    ''' </summary>
    Private Shared Sub SeedKey(ByVal strKey As String, ByVal ParamArray arrNames() As String)
        Dim rgyKey As RegistryKey = Registry.CurrentUser.CreateSubKey(strKey)
        For Each strName As String In arrNames
            rgyKey.SetValue(strName, "value")
        Next
        rgyKey.CreateSubKey("child").Close()
        rgyKey.Close()
    End Sub

    ''' <summary>Shows the run window until its wash ends with strEnd, then closes it.</summary>
    Public Shared Function RunWash(ByVal frm As frmAppRun, ByVal strEnd As String) As frmAppRun
        ' The second step only checks the label. Once the label reads strEnd, the third step
        ' clicks Close, and frm is returned after ShowDialog has ended.
        TestSupport.Drive(Sub() frm.ShowDialog(),
            Function(frmTop) frm.lblDisplay.Text = strEnd,
            Function(frmTop) TestSupport.Click(frm, "Close"))
        Return frm
    End Function

End Class
