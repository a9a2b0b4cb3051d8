Imports System.Reflection
Imports System.Runtime.ExceptionServices

''' <summary>
''' Scratch folders, the registry keys Windows always has, and a driver for modal windows. The
''' test command starts the runner from a scratch copy, so Application.StartupPath, where
''' Common.Initialize puts ini and err, is scratch too, as are HOME and TMPDIR.
''' </summary>
<SetUpFixture> Public Class TestSupport

    Public Shared ReadOnly Property AppFolder As String = Application.StartupPath
    Public Shared ReadOnly Property IniFolder As String = Path.Combine(AppFolder, "ini")
    Public Shared ReadOnly Property ErrorLog As String = Path.Combine(AppFolder, "err", "errlog.txt")
    Public Const RunKey As String = "Software\Microsoft\Windows\CurrentVersion\Run"
    Public Const TypedUrlsKey As String = "Software\Microsoft\Internet Explorer\TypedURLs"
    Public Const RunMruKey As String = "Software\Microsoft\Windows\CurrentVersion\Explorer\RunMRU"

    <OneTimeSetUp> Public Sub RefuseRealFolders()
        If Environment.GetEnvironmentVariable("TMPDIR") Is Nothing OrElse Not AppFolder.Contains("scratch") Then
            Throw New InvalidOperationException("Run the tests with the README's command: it sets HOME and TMPDIR to scratch folders.")
        End If
    End Sub

    ''' <summary>
    ''' A fresh start: ini and err empty, Common's shared state cleared and pointed at them, the
    ''' Windows keys present and the cache, trash and recent list in scratch folders.
    ''' </summary>
    Public Shared Sub Reset()
        For Each strFolder As String In {"ini", "err", "update", "data"}
            If Directory.Exists(Path.Combine(AppFolder, strFolder)) Then Directory.Delete(Path.Combine(AppFolder, strFolder), True)
        Next
        GetType(frmMain).Assembly.GetType("cytefen.Common").GetMethod("Initialize", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)
        Common.SelectedCookies = Nothing
        Common.SelectedCustomItems = Nothing
        Common.SavedData = Nothing
        FormsCollection.Forms.Clear()
        For Each strKey As String In {RunKey, TypedUrlsKey, RunMruKey}
            Registry.CurrentUser.DeleteSubKeyTree(strKey, False)
            Registry.CurrentUser.CreateSubKey(strKey).Close()
        Next
        Directory.CreateDirectory(DataFolder("Trash/files"))
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", DataFolder(""))
        Environment.SetEnvironmentVariable("WININET_CACHE", DataFolder("cache.txt"))
    End Sub

    Public Shared Function DataFolder(ByVal strName As String) As String
        Return Path.Combine(AppFolder, "data", strName)
    End Function

    Public Shared Sub WriteIni(ByVal strName As String, ByVal strXml As String)
        File.WriteAllText(Path.Combine(IniFolder, strName), strXml)
    End Sub

    Public Shared Function ReadIni(ByVal strName As String) As String
        Return File.ReadAllText(Path.Combine(IniFolder, strName))
    End Function

    ''' <summary>basic.xml with the named options selected, and the kept cookies.</summary>
    Public Shared Sub WriteBasic(ByVal strSelected As String, ByVal ParamArray arrKeep() As String)
        Dim strXml As String = "<Basic>"
        For Each strOption As String In {"DocumentHistory", "Cookies", "IETempFiles", "IEAutoComplete", "RecycleBin", "RunHistory", "TempFiles", "WashOnStartup"}
            strXml &= "<" & strOption & " Selected=""" & (Array.IndexOf(strSelected.Split(","c), strOption) >= 0).ToString & """"
            If strOption = "Cookies" AndAlso arrKeep.Length > 0 Then
                strXml &= "><Exclude>" & String.Join("</Exclude><Exclude>", arrKeep) & "</Exclude></Cookies>"
            Else
                strXml &= " />"
            End If
        Next
        WriteIni("basic.xml", strXml & "</Basic>")
    End Sub

    ''' <summary>A custom item, written by the program's own writer (Nothing: no entries).</summary>
    Public Shared Sub WriteItem(ByVal strName As String, ByVal arrFolders() As String, ByVal arrRegistry() As String)
        Call New XmlReadWrite().WriteCustomEntry(strName, arrFolders, arrRegistry)
    End Sub

    Public Shared Sub WriteCustom(ByVal ParamArray arrChecked() As String)
        WriteIni("custom.xml", "<Custom><Item>" & String.Join("</Item><Item>", arrChecked) & "</Item></Custom>")
    End Sub

    ''' <summary>Cache entries of the wininet stand-in: group, URL and local file.</summary>
    Public Shared Sub WriteCache(ByVal ParamArray arrLines() As String)
        File.WriteAllLines(DataFolder("cache.txt"), arrLines)
    End Sub

    Public Shared Function CacheUrls() As String
        Dim strUrls As String = ""
        For Each strLine As String In File.ReadAllLines(DataFolder("cache.txt"))
            strUrls &= strLine.Split(ControlChars.Tab)(1) & " "
        Next
        Return strUrls.Trim
    End Function

    ''' <summary>
    ''' Runs start, which shows a modal window, and hands the window on top to each step in turn; a
    ''' step returns False to be asked again on the next tick. A failing step, or a run longer than
    ''' 30 seconds, closes every window and fails the test.
    ''' </summary>
    Public Shared Sub Drive(ByVal start As Action, ByVal ParamArray arrSteps() As Func(Of Form, Boolean))
        Dim intStep As Integer = 0
        Dim intTicks As Integer = 0
        Dim blnBusy As Boolean = False
        Dim objFailure As Exception = Nothing
        Dim tmrDrive As New Timer With {.Interval = 150}
        AddHandler tmrDrive.Tick,
            Sub()
                intTicks += 1
                If intTicks > 200 AndAlso objFailure Is Nothing Then objFailure = New TimeoutException("step " & intStep & " never finished")
                If objFailure IsNot Nothing AndAlso Application.OpenForms.Count > 0 Then
                    Application.OpenForms(0).BeginInvoke(New MethodInvoker(AddressOf CloseAll))
                    Return
                End If
                Dim frmTop As Form = TopForm()
                If frmTop Is Nothing Then Return
                If blnBusy OrElse intStep >= arrSteps.Length Then Return
                blnBusy = True
                frmTop.BeginInvoke(New MethodInvoker(
                    Sub()
                        Try
                            blnBusy = False
                            ' Counted before it runs, so that a step that opens another window
                            ' hands that window to the next step.
                            intStep += 1
                            If Not arrSteps(intStep - 1)(frmTop) Then intStep -= 1
                        Catch ex As Exception
                            objFailure = ex
                        End Try
                    End Sub))
            End Sub
        tmrDrive.Start()
        Try
            start()
        Finally
            tmrDrive.Stop()
            tmrDrive.Dispose()
        End Try
        If objFailure IsNot Nothing Then ExceptionDispatchInfo.Capture(objFailure).Throw()
        Assert.That(intStep, [Is].EqualTo(arrSteps.Length), "steps run")
    End Sub

    Public Shared Function TopForm() As Form
        For intLoop As Integer = Application.OpenForms.Count - 1 To 0 Step -1
            If Application.OpenForms(intLoop).Visible Then Return Application.OpenForms(intLoop)
        Next
        Return Nothing
    End Function

    Public Shared Sub CloseAll()
        For intLoop As Integer = Application.OpenForms.Count - 1 To 0 Step -1
            Application.OpenForms(intLoop).Close()
        Next
    End Sub

    ''' <summary>Clicks the button of a window (a message box too) whose caption is strText.</summary>
    Public Shared Function Click(ByVal frm As Form, ByVal strText As String) As Boolean
        For Each ctl As Control In AllControls(frm)
            If TypeOf ctl Is Button AndAlso ctl.Text.Replace("&", "") = strText Then
                CType(ctl, Button).PerformClick()
                Return True
            End If
        Next
        Throw New AssertionException("no button " & strText & " on " & frm.Text)
    End Function

    ''' <summary>A step that closes the window on top.</summary>
    Public Shared Function CloseWindow(ByVal frm As Form) As Boolean
        frm.Close()
        Return True
    End Function

    Public Shared Function Listed(ByVal lvw As ListView) As String()
        Dim lstItems As New List(Of String)
        For Each itm As ListViewItem In lvw.Items
            lstItems.Add(itm.Text)
        Next
        Return lstItems.ToArray
    End Function

    Private Shared Function AllControls(ByVal ctlParent As Control) As List(Of Control)
        Dim lstControls As New List(Of Control)
        For Each ctl As Control In ctlParent.Controls
            lstControls.Add(ctl)
            lstControls.AddRange(AllControls(ctl))
        Next
        Return lstControls
    End Function

End Class
