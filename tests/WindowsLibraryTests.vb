Imports System.Reflection

''' <summary>
''' The cookie keep list, the washes, Browse and the update check, which reach the stand-ins of
''' wininet, shell32 and user32 and the update server.
''' </summary>
<TestFixture> Public Class WindowsLibraryTests

    <SetUp> Public Sub SetUp()
        TestSupport.Reset()
    End Sub

    <Test> Public Sub KeepListsTheCookiesAndKeepsTheChosenOnes()
        ' Cookies is the only basic wash chosen, and "old@site/" starts out on the keep list.
        TestSupport.WriteBasic("Cookies", "old@site/")
        ' Each cache line holds a number, a URL and an optional file, separated by tabs. Only the
        ' "Cookie:" entries reach the list, shown without that prefix; the http page entry is left
        ' out.
        TestSupport.WriteCache("0" & vbTab & "Cookie:user@alpha.example/" & vbTab, "0" & vbTab & "http://alpha.example/page" & vbTab, "0" & vbTab & "Cookie:user@beta.example/" & vbTab)
        ' The steps cover the main window, the keep dialog, the main window again, the keep dialog
        ' a second time, the main window, and last a prompt that is answered No.
        TestSupport.Drive(AddressOf Common.Main,
            Function(frm) TestSupport.Click(frm, "Keep"),
            Function(frm)
                Dim frmKeep As frmCookiesOptions = CType(frm, frmCookiesOptions)
                Assert.That(TestSupport.Listed(frmKeep.lvwAvailable), [Is].EqualTo({"user@alpha.example/", "user@beta.example/"}))
                Assert.That(TestSupport.Listed(frmKeep.lvwSelected), [Is].EqualTo({"old@site/"}))
                TestSupport.Click(frm, "Select")
                TestSupport.Click(frm, "Select")
                frmKeep.lvwSelected.Items(0).Selected = True
                TestSupport.Click(frm, "Remove")
                ' The expected list after two Select clicks and one Remove pins down how those
                ' buttons change the kept list; "old@site/" is gone.
                Assert.That(TestSupport.Listed(frmKeep.lvwSelected), [Is].EqualTo({"user@alpha.example/"}))
                Return TestSupport.Click(frm, "OK")
            End Function,
            Function(frm)
                ' OK stores the kept list in Common.SelectedCookies and enables Apply in the main
                ' window.
                Assert.That(Common.SelectedCookies, [Is].EqualTo({"user@alpha.example/"}))
                Assert.That(CType(frm, frmMain).btnApply.Enabled, [Is].True)
                Return TestSupport.Click(frm, "Keep")
            End Function,
            Function(frm)
                ' The list is cleared and then Cancel is pressed. The next step checks that
                ' SelectedCookies still holds what OK stored.
                CType(frm, frmCookiesOptions).lvwSelected.Items.Clear()
                Return TestSupport.Click(frm, "Cancel")
            End Function,
            Function(frm)
                Assert.That(Common.SelectedCookies, [Is].EqualTo({"user@alpha.example/"}))
                Return TestSupport.CloseWindow(frm)
            End Function,
            Function(frm) TestSupport.Click(frm, "No"))
    End Sub

    <Test> Public Sub RunWashesCookiesCacheRecentDocumentsAndTrash()
        ' Four washes are chosen, and "keep@site/" is the one cookie to keep.
        TestSupport.WriteBasic("DocumentHistory,Cookies,IETempFiles,RecycleBin", "keep@site/")
        ' These paths become cache files and a trashed document. Each one must be deleted by the
        ' wash.
        Dim arrFiles() As String = {TestSupport.DataFolder("c1.txt"), TestSupport.DataFolder("page.htm"), TestSupport.DataFolder("img.png"), TestSupport.DataFolder("Trash/files/old.doc")}
        For Each strFile As String In arrFiles
            File.WriteAllText(strFile, "x")
        Next
        ' The dropped cookie and both http entries point at files. Only the kept cookie's URL
        ' should remain in the cache afterwards.
        TestSupport.WriteCache("0" & vbTab & "Cookie:keep@site/" & vbTab, "0" & vbTab & "Cookie:drop@site/" & vbTab & arrFiles(0),
                               "7" & vbTab & "http://site/page" & vbTab & arrFiles(1), "0" & vbTab & "http://site/img.png" & vbTab & arrFiles(2))
        Directory.CreateDirectory(TestSupport.DataFolder("Trash/info"))
        File.WriteAllText(TestSupport.DataFolder("Trash/info/old.doc.trashinfo"), "x")
        ' The recent-documents list gets one bookmark. The wash must strip every bookmark element
        ' from it.
        File.WriteAllText(TestSupport.DataFolder("recently-used.xbel"), "<xbel><bookmark href=""file:///a.doc"" /></xbel>")

        ' The run is expected to end with errors, yet the asserts show the cache, the files, the
        ' trash and the list all emptied.
        Dim frm As frmAppRun = WashTests.RunWash(New frmAppRun, "Washing completed with errors")

        Assert.That(TestSupport.CacheUrls, [Is].EqualTo("Cookie:keep@site/"))
        For Each strFile As String In arrFiles
            Assert.That(File.Exists(strFile), [Is].False, strFile)
        Next
        Assert.That(Directory.GetFileSystemEntries(TestSupport.DataFolder("Trash/info")), [Is].Empty)
        Assert.That(File.ReadAllText(TestSupport.DataFolder("recently-used.xbel")), Does.Not.Contain("<bookmark "))
        For Each lbl As Label In {frm.lblIECookies, frm.lblIETempFiles}
            Assert.That(frm.washSuccess.GetError(lbl), [Is].EqualTo("Success"), lbl.Name)
        Next
        ' Mono's marshaller fails after a shell call that is given a null string (VBByRefStr), once
        ' the list and the trash are emptied.
        Assert.That(frm.washError.GetError(frm.lblDocumentHistory), [Is].EqualTo("Error occurred while washing <Document History>"))
        Assert.That(frm.washError.GetError(frm.lblRecycleBin), [Is].EqualTo("Error occurred while washing <Recyle Bin>"))
    End Sub

    <Test> Public Sub PopulateCookiesReadsAnEntryLargerThanTheFirstBuffer()
        ' A 2000-character name and a 300-character file field make the entry larger than the
        ' first buffer PopulateCookies tries, so it must read the entry again with a bigger one.
        Dim strLong As String = "user@" & New String("x"c, 2000) & "/"
        TestSupport.WriteCache("3" & vbTab & "Cookie:" & strLong & vbTab & New String("f"c, 300))
        Dim frm As New frmCookiesOptions
        ' PopulateCookies is called directly, so lvwAvailable is filled without the form ever
        ' being shown.
        Assert.That(frm.PopulateCookies, [Is].True)
        Assert.That(TestSupport.Listed(frm.lvwAvailable), [Is].EqualTo({strLong}))
        frm.Dispose()
    End Sub

    <Test> Public Sub BrowseAtATypedFolderOpensTheChooserThere()
        ' A script named zenity is placed first on PATH. It writes the arguments it was called
        ' with to "asked" and prints AppFolder as the chosen folder.
        Dim strBin As String = TestSupport.DataFolder("bin")
        Directory.CreateDirectory(strBin)
        ' The desktop's folder chooser, answering with a folder and noting how it was asked.
        File.WriteAllText(Path.Combine(strBin, "zenity"), "#!/bin/sh" & vbLf & "echo ""$@"" > """ & TestSupport.DataFolder("asked") & """" & vbLf & "echo " & TestSupport.AppFolder & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(strBin, "zenity")).WaitForExit()
        Dim strPath As String = Environment.GetEnvironmentVariable("PATH")
        ' PATH is restored in the Finally block, so later tests run with the original search path
        ' even if an assert fails.
        Environment.SetEnvironmentVariable("PATH", strBin & ":" & strPath)
        Dim frm As New frmCustomEntry
        frm.Mode = "N"c
        Try
            TestSupport.Drive(Sub() frm.ShowDialog(),
                Function(frmTop)
                    ' The typed folder becomes the chooser's starting point. The final assert
                    ' expects it to be passed with a trailing "/".
                    frm.txtValue.Text = TestSupport.IniFolder
                    Return TestSupport.Click(frm, "Browse")
                End Function,
                Function(frmTop)
                    ' Browse puts the folder that the chooser printed into txtValue.
                    Assert.That(frm.txtValue.Text, [Is].EqualTo(TestSupport.AppFolder))
                    Return TestSupport.CloseWindow(frm)
                End Function)
        Finally
            Environment.SetEnvironmentVariable("PATH", strPath)
        End Try
        Assert.That(File.ReadAllText(TestSupport.DataFolder("asked")), Does.Contain("--directory --title=Select Folder --filename=" & TestSupport.IniFolder & "/"))
    End Sub

    <Test> Public Sub CheckForUpdatesAsksTheUpdateServer()
        Dim strFiles As String = TestSupport.DataFolder("server")
        Directory.CreateDirectory(strFiles)
        ' The server's version file holds the first three characters of the running version plus a
        ' size. For a version such as 2.5.0 it reads "2.5,1 MB", so the first check finds no newer
        ' release.
        Dim strVersion As String = GetType(frmMain).Assembly.GetCustomAttribute(Of AssemblyInformationalVersionAttribute).InformationalVersion
        File.WriteAllText(Path.Combine(strFiles, "ki-washerversion.txt"), strVersion.Substring(0, 3) & ",1 MB")
        File.WriteAllText(Path.Combine(strFiles, "ki-washer.msi"), "installer")
        ' The port is 18000 plus the process id modulo 1000; for example, process 4321 uses 18321.
        ' Setting http_proxy routes the program's requests to the local server.
        Dim intPort As Integer = 18000 + Process.GetCurrentProcess.Id Mod 1000
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & intPort)
        Dim prcServer As Process = Process.Start(New ProcessStartInfo("python3", """" & UpdateServer() & """ """ & strFiles & """ " & intPort) With {.UseShellExecute = False})
        Try
            ' This pause gives the server time to start listening before the first check.
            Threading.Thread.Sleep(1500)
            Assert.That(UpdateAnswer(), [Is].EqualTo("Ki-Washer information"))
            ' Raising the version to 99.0 makes the next check offer the update, which the
            ' following step accepts with Yes.
            File.WriteAllText(Path.Combine(strFiles, "ki-washerversion.txt"), "99.0,2 MB")
            TestSupport.Drive(AddressOf Common.Main,
                AddressOf CheckForUpdates,
                Function(frm) TestSupport.Click(frm, "Yes"),
                Function(frm)
                    ' Mono cannot hand the installer to the shell, so the run ends in the error message.
                    Assert.That(frm.Text, [Is].EqualTo("Ki-Washer Error"))
                    Return TestSupport.Click(frm, "OK")
                End Function,
                AddressOf TestSupport.CloseWindow)
            ' The installer is downloaded into the update folder before the shell step fails.
            Assert.That(File.ReadAllText(Path.Combine(TestSupport.AppFolder, "update", "Ki-Washer.msi")), [Is].EqualTo("installer"))
        Finally
            ' The server is killed in the Finally block. Once it is gone, the last check must end
            ' with the error caption.
            prcServer.Kill()
        End Try
        prcServer.WaitForExit()
        Assert.That(UpdateAnswer(), [Is].EqualTo("Ki-Washer Error"))
    End Sub

    ' Checks for updates from the main window and returns the caption of the message it shows.
    Private Shared Function UpdateAnswer() As String
        ' strCaption is set in the third step and read after Drive returns.
        Dim strCaption As String = ""
        TestSupport.Drive(AddressOf Common.Main,
            AddressOf CheckForUpdates,
            Function(frm)
                strCaption = frm.Text
                Return TestSupport.Click(frm, "OK")
            End Function,
            AddressOf TestSupport.CloseWindow)
        Return strCaption
    End Function

    ''' <summary>
    ''' The menu item is clicked directly, and True is always returned as this step's result.
    ''' </summary>
    Private Shared Function CheckForUpdates(ByVal frm As Form) As Boolean
        CType(frm, frmMain).MnuHelpCheckUpdate.PerformClick()
        Return True
    End Function

    Private Shared Function UpdateServer() As String
        ' The loop walks up from the test directory until it finds a folder holding
        ' stubs/update_server.py. If there is none, strFolder eventually becomes Nothing and
        ' Path.Combine throws.
        Dim strFolder As String = TestContext.CurrentContext.TestDirectory
        Do Until File.Exists(Path.Combine(strFolder, "stubs", "update_server.py"))
            strFolder = Path.GetDirectoryName(strFolder)
        Loop
        Return Path.Combine(strFolder, "stubs", "update_server.py")
    End Function

End Class
