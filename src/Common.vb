Imports System.IO
Imports System.Text
Module Common

#Region " Common Declarations "

    Structure BASICITEMSDATA                       'Data Structure for holding Basic Options
        Dim DocHistory As Boolean
        Dim Cookies As Boolean
        Dim SelectedCookies() As String
        Dim IETempFiles As Boolean
        Dim IEAutoComplete As Boolean
        Dim RecycleBin As Boolean
        Dim FindSearchHistory As Boolean      'not in use..
        Dim RunHistory As Boolean
        Dim TempFiles As Boolean
        Dim WashOnStartup As Boolean
    End Structure
    Dim m_xmlPath, m_errorLog As String    'Independant variables to store the xmlPath and error log path
    'Variable to store basic data which can be retrieved and compared.
    Public SavedData As BASICITEMSDATA
    Public SelectedCookies() As String      'Custom configuration settings for cookies
    Public SelectedCustomItems() As String

    ''' <summary>
    ''' Entry point. A first argument of exactly "Auto" runs the clean-up unattended and never shows
    ''' the main form.
    ''' </summary>
    <STAThread()> _
    Public Sub Main()
        Dim arrArgs() As String = GetCommandLineArgs()
        Dim frmCustomRun As frmAppRun
        Dim MainForm As New frmMain()
        Try
            Initialize()                    'Initialize Xmlpath, err log path etc.
            ' GetCommandLineArgs always returns at least one element, because splitting an empty
            ' command line gives one empty string. So this test always passes and arrArgs(0) is ""
            ' when no arguments are given.
            If Not arrArgs Is Nothing Then  'supplied any arguments => argument(s) supplied

                If arrArgs(0) = "Auto" Then 'in the case that the user has chosen silent run (auto)
                    frmCustomRun = New frmAppRun("Auto")
                    frmCustomRun.ShowDialog()
                    Application.Exit()
                    Exit Sub
                End If

            End If
            'not running Silently.
            Dim xmlIO As New XmlReadWrite
            ' The basic options must be read before UpdateSavedBasicData, so that the saved
            ' snapshot matches what was loaded and Apply starts disabled.
            xmlIO.ReadBasicXml(MainForm)        'Read from the xml and update the main form's checkboxes
            'enable or disable Configure buttons depending on the state of the corresp. options e.g. IECOokie
            If MainForm.chkIECookies.Checked Then
                MainForm.btnKeep.Enabled = True
            Else
                MainForm.btnKeep.Enabled = False
            End If
            ' Arrays are reference types, so SavedData.SelectedCookies shares
            ' Common.SelectedCookies until something ReDims the latter. ReDim allocates a new
            ' array, which leaves the snapshot intact.
            UpdateSavedBasicData(MainForm)                  'if there are no custom scripts then save the original state
            'IMP Senario. Purpose of Common.Savedata is to check for changes 
            'without using it we would have to individually compare against each checkboxes.

            PopulateCustom(MainForm)                        'fill the listbox with custom items
            ' Must run after PopulateCustom, since it can only mark items that are already in
            ' lvwCustom.
            xmlIO.ReadCustomXml(MainForm)                   'read from the xml and mark the corresp. items as checked
            UpdateSavedCustomData(MainForm)                 'update the new state in savedata

            MainForm.ShowDialog()
        Catch ex As Exception
            MessageBox.Show("Error Occured while initializing the application. Quitting", "Ki-Washer Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Application.Exit()
        Finally
            MainForm = Nothing
            frmCustomRun = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Creates the ini and err folders next to the executable. It deletes any existing errlog.txt,
    ''' so the log only holds errors from the current run.
    ''' </summary>
    Private Sub Initialize()                                'Initialize xmlPath
        'Storing XMLs inside ini ...RELATIVE from the directory of the executable.
        Dim xmlPath As String = Application.StartupPath & "\ini"
        If Dir(xmlPath, FileAttribute.Directory) = "" Then
            MkDir(xmlPath)      'Creaate a directory, incase it doesnt exist.
        End If
        m_xmlPath = xmlPath
        Dim ErrorLog As New StringBuilder(Application.StartupPath & "\err")
        If Dir(ErrorLog.ToString, FileAttribute.Directory) = "" Then
            MkDir(ErrorLog.ToString)      'Creaate a directory, incase it doesnt exist.
            ' A freshly created folder cannot hold an old log, so there is nothing to delete.
            ErrorLog.Append("\errlog.txt")
        Else
            ErrorLog.Append("\errlog.txt")
            If Dir(ErrorLog.ToString, FileAttribute.Normal) <> "" Then
                Kill(ErrorLog.ToString)
            End If
        End If
        m_errorLog = ErrorLog.ToString
        ErrorLog = Nothing
    End Sub

    Public ReadOnly Property xmlPath() As String
        Get
            Return m_xmlPath    'returns the ini folder path.
        End Get
    End Property

    ''' <summary>
    ''' Enables Apply and disables Run when the form differs from the saved snapshot, and does the
    ''' reverse when it matches. The first difference found decides, and later checks are skipped.
    ''' Nothing happens while the form is hidden.
    ''' </summary>
    Public Sub ToggleApplyBtn(ByRef Main As frmMain)           'Function to check if any value has been changed
        Dim blnChanged As Boolean = False
        If Main.Visible Then
            If Main.chkDocumentHistory.Checked <> SavedData.DocHistory Then
                'Base Option: DocumentHistory is changed
                blnChanged = True
            ElseIf Main.chkIECookies.Checked <> SavedData.Cookies Then
                'Base option: Internet cookie is changed
                blnChanged = True
            ElseIf Main.chkIETempFiles.Checked <> SavedData.IETempFiles Then
                blnChanged = True
            ElseIf Main.chkIEAutoComplete.Checked <> SavedData.IEAutoComplete Then
                blnChanged = True
            ElseIf Main.chkRecycleBin.Checked <> SavedData.RecycleBin Then
                blnChanged = True
            ElseIf Main.chkRunHistory.Checked <> SavedData.RunHistory Then
                blnChanged = True
            ElseIf Main.chkTemporaryFiles.Checked <> SavedData.TempFiles Then
                blnChanged = True
            ElseIf Main.chkWashOnStartup.Checked <> SavedData.WashOnStartup Then
                blnChanged = True
            Else        'Check if any Base option selected
                Dim InitialLoop As Integer
                Dim IbasicLoop As Integer
                Dim InitialFound As Boolean
                Dim CustomFound As Boolean
                Dim CustomLoop As Integer
                Dim ItemLoop As Integer
                ' Cookie lists count as unchanged when every current entry occurs in the saved
                ' list and both have the same upper bound. For example, current {a} against saved
                ' {a,b} finds every entry, but the bounds 0 and 1 differ, so it is changed.
                If Not SelectedCookies Is Nothing And Not SavedData.SelectedCookies Is Nothing Then
                    For IbasicLoop = 0 To UBound(SelectedCookies)
                        InitialFound = False        'flag variable starts with false, reinitialized every iter.
                        For InitialLoop = 0 To UBound(SavedData.SelectedCookies)
                            If SelectedCookies(IbasicLoop) = SavedData.SelectedCookies(InitialLoop) Then
                                InitialFound = True : Exit For 'Since an item found, no point in scanning through if already found
                            End If
                        Next InitialLoop
                        If Not InitialFound Then  'if an Item is present in Selected but not present in savedData
                            blnChanged = True
                            GoTo Result
                        End If
                    Next IbasicLoop
                    If UBound(SelectedCookies) <> UBound(SavedData.SelectedCookies) Then
                        blnChanged = True : GoTo Result
                    End If

                End If
                ' When only one side is Nothing, it counts as a change only if the other side's
                ' first entry is non-blank. A single "" element, as cmdOK_Click leaves for an
                ' empty selection, equals no cookies.
                If SelectedCookies Is Nothing AndAlso Not SavedData.SelectedCookies Is Nothing AndAlso Trim(SavedData.SelectedCookies(0)).Length > 0 Then
                    blnChanged = True
                ElseIf Not SelectedCookies Is Nothing AndAlso SavedData.SelectedCookies Is Nothing AndAlso Trim(SelectedCookies(0)).Length > 0 Then
                    blnChanged = True
                Else        'Check if any Custom option changed
                    CustomFound = False
                    ' Custom items are compared only while tbpCustom is not visible.
                    If Not Main.tbpCustom.Visible Then
                        If Not SelectedCustomItems Is Nothing Then
                            For ItemLoop = 0 To Main.lvwCustom.Items.Count - 1
                                CustomFound = False
                                For CustomLoop = 0 To UBound(SelectedCustomItems)
                                    If Main.lvwCustom.Items(ItemLoop).Text = SelectedCustomItems(CustomLoop) Then
                                        CustomFound = True : Exit For
                                    End If
                                Next CustomLoop
                                ' An item changes if it was saved as checked and is now unchecked,
                                ' or was not saved and is now checked.
                                If CustomFound Then
                                    If Not Main.lvwCustom.Items(ItemLoop).Checked Then
                                        blnChanged = True : Exit For
                                    End If
                                ElseIf Main.lvwCustom.Items(ItemLoop).Checked Then
                                    blnChanged = True : Exit For
                                End If
                            Next ItemLoop
                        ElseIf Main.lvwCustom.CheckedItems.Count > 0 Then
                            blnChanged = True
                        End If
                    End If
                End If
            End If
Result:     If blnChanged Then
                Main.btnApply.Enabled = True : Main.btnRun.Enabled = False
            Else
                Main.btnApply.Enabled = False : Main.btnRun.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Every *.xml file in the ini folder except basic.xml and custom.xml, matched in any case,
    ''' becomes a custom item named without its 4-character extension. For example, "History.xml"
    ''' becomes "History". A failure on one file is ignored and the rest are still listed.
    ''' </summary>
    Private Sub PopulateCustom(ByRef main As frmMain)       'Function to populate the custom items
        Dim objDirectoryInfo As New DirectoryInfo(xmlPath)
        Dim objFileInfo As FileInfo
        Dim FileCol() As FileInfo = objDirectoryInfo.GetFiles("*.xml")
        Dim strFileName As String
        For Each objFileInfo In FileCol
            Try
                strFileName = objFileInfo.Name.ToLower
                If strFileName = "basic.xml" Then
                ElseIf strFileName = "custom.xml" Then
                Else
                    main.lvwCustom.Items.Add(objFileInfo.Name.Substring(0, Trim(objFileInfo.Name).Length - 4))
                End If
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Returns the trimmed caption of the first checked hive button, or Nothing if none is checked.
    ''' </summary>
    Public Function GetSelectedHive(ByRef frm As frmCustomEntry) As String      'Function to return the selected Hive of the 
        'radio button control in the Custom Entry form.
        If frm.rbnClassesRoot.Checked Then
            Return Trim(frm.rbnClassesRoot.Text)
        ElseIf frm.rbnCurrentConfig.Checked Then
            Return Trim(frm.rbnCurrentConfig.Text)
        ElseIf frm.rbnCurrentUser.Checked Then
            Return Trim(frm.rbnCurrentUser.Text)
        ElseIf frm.rbnLocalMachine.Checked Then
            Return Trim(frm.rbnLocalMachine.Text)
        ElseIf frm.rbnUsers.Checked Then
            Return Trim(frm.rbnUsers.Text)
        End If
    End Function

    Public Sub UpdateSavedBasicData(ByRef Main As frmMain)      'Sub ro update Basic option values
        SavedData.DocHistory = Main.chkDocumentHistory.Checked
        SavedData.Cookies = Main.chkIECookies.Checked
        SavedData.SelectedCookies = Common.SelectedCookies
        SavedData.IETempFiles = Main.chkIETempFiles.Checked
        SavedData.IEAutoComplete = Main.chkIEAutoComplete.Checked
        SavedData.RecycleBin = Main.chkRecycleBin.Checked
        SavedData.RunHistory = Main.chkRunHistory.Checked
        SavedData.TempFiles = Main.chkTemporaryFiles.Checked
        SavedData.WashOnStartup = Main.chkWashOnStartup.Checked
    End Sub

    ''' <summary>
    ''' Records checked items in list order, growing the array one slot per item. For example, 3
    ''' checked out of 5 fill indices 0 to 2.
    ''' </summary>
    Public Sub UpdateSavedCustomData(ByRef Main As frmMain)   'Sub to update Custom Option values for changes to be monitored..
        Dim CheckedCount As Integer = 0                     'Count of checked items. User for array registration.
        Dim intLoop As Integer
        SelectedCustomItems = Nothing
        For intLoop = 0 To Main.lvwCustom.Items.Count - 1               'Loop thru custom option values
            If Main.lvwCustom.Items(intLoop).Checked Then     'and record if any have a checkmark set
                If CheckedCount = 0 Then
                    ReDim SelectedCustomItems(CheckedCount)
                Else
                    ReDim Preserve SelectedCustomItems(CheckedCount)
                End If
                SelectedCustomItems(CheckedCount) = Main.lvwCustom.Items(intLoop).Text
                CheckedCount += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Splits on single spaces, so consecutive spaces produce empty elements.
    ''' </summary>
    Public Function GetCommandLineArgs() As String()        ' Function to read the Command Line arguments.
        Return Command().Split(" "c)
    End Function

    Public Sub WriteErrorLog(ByVal strError As String)      'Sub to write error to log
        ' Append mode creates the log file if it does not exist yet. The file is opened and closed
        ' on every call.
        Dim objFileStream As New FileStream(m_errorLog, FileMode.Append, FileAccess.Write)
        Dim objStreamWriter As New StreamWriter(objFileStream)
        objStreamWriter.WriteLine(strError)
        objStreamWriter.Close()
        objFileStream.Close()
        objStreamWriter = Nothing
        objFileStream = Nothing
    End Sub

    ''' <summary>
    ''' Returns the log with CRLF line endings, or "" on any failure, such as when no error has been
    ''' written since start-up.
    ''' </summary>
    Public Function DisplayError() As String                ' Function to display error from Error Log
        Dim strData As StringBuilder
        Dim objFileStream As FileStream
        Dim objStreamReader As StreamReader
        Try
            strData = New StringBuilder
            objFileStream = New FileStream(m_errorLog, FileMode.Open)
            objStreamReader = New StreamReader(objFileStream)
            Dim strLineText As String
            While True
                strLineText = objStreamReader.ReadLine
                If strLineText Is Nothing Then
                    Exit While
                End If
                strData.Append(strLineText & vbCrLf)
            End While
            objStreamReader.Close()
            objFileStream.Close()
            Return strData.ToString
        Catch ex As Exception
            Return ""
        Finally
            strData = Nothing
            objStreamReader = Nothing
            objFileStream = Nothing
        End Try
    End Function

#End Region

End Module
