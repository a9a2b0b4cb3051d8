' Runs one cleaning pass when the display timer fires: first the categories marked Selected in
' basic.xml, then each custom item listed in custom.xml. Each category shows its progress beside
' its label through the washCurrent, washSuccess and washError ErrorProviders. Failures are
' written to the error log and set the shared m_blnError flag, so one failure does not stop the
' rest of the pass. Helper objects raise DisplayDetails events, which DisplayFileDetails handles
' to show each item and add to a running count used in the status text. A form created with "Auto"
' closes itself after an error-free pass; after any error it stays open and enables the error-log
' button.
Option Explicit On 

Imports System
Imports System.Xml
Imports System.IO
Imports System.Windows.Forms
Imports System.Environment
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports cytefen.utils
Imports Microsoft.Win32


Public Class frmAppRun

    ''' <summary>
    ''' These WithEvents helpers are created fresh for each operation and set to Nothing afterwards.
    ''' Handlers are attached with AddHandler at each creation, so DisplayFileDetails receives their
    ''' events only while an operation runs.
    ''' </summary>
    Dim WithEvents objclsIEWash As iewash
    Dim WithEvents objclsUtils As utils
    ''' <summary>
    ''' Running total of items reported by the helpers. Nothing here resets it, so every "item(s)
    ''' deleted" message shows the total for the whole pass. For example, 3 cookie events followed
    ''' by 5 temp-file events display 8.
    ''' </summary>
    Dim mintFileCount As Integer
    ''' <summary>
    ''' Set by any caught failure in either pass. The tick handler reads it to choose the final
    ''' message, and DeleteIETempFiles reads it to decide on the extra Auto-mode cleaning.
    ''' </summary>
    Private m_blnError As Boolean = False
    ''' <summary>
    ''' Only the value "Auto" is ever compared. The parameterless constructor leaves this Nothing,
    ''' so that form never closes itself.
    ''' </summary>
    Dim m_CalledFrom As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' strCalled tags how the form was opened; "Auto" enables self-closing and the extra history
    ''' and cache cleaning.
    ''' </summary>
    Public Sub New(ByVal strCalled As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        m_CalledFrom = strCalled
    End Sub

    ''' <summary>
    ''' Handler for the helpers' DisplayDetails events: shows the reported name at once and counts
    ''' it in mintFileCount.
    ''' </summary>
    Private Sub DisplayFileDetails(ByVal strFileName As String)
        lblDisplay.Text = strFileName
        lblDisplay.Refresh()
        mintFileCount += 1
    End Sub

    Private Sub tmrDisplay_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrDisplay.Tick
        ' Disabling the timer first means the pass runs only once per time the timer is enabled.
        tmrDisplay.Enabled = False
        '-------------------------------------------------------------------------------
        ' Run selected 'Basic' type of washing 
        '-------------------------------------------------------------------------------
        RunBasicWash()
        '-------------------------------------------------------------------------------
        ' Run selected 'Custom' type of washing 
        '-------------------------------------------------------------------------------
        RunCustomWash()

        If m_blnError = False Then
            lblDisplay.Text = "Washing completed successfully"
        Else
            lblDisplay.Text = "Washing completed with errors"
            ' Dropping TopMost lets other windows, such as the error-log dialog, appear above this
            ' form once errors need attention.
            Me.TopMost = False
            btnViewErrorLog.Enabled = True
        End If

        ' In Auto mode the form closes only after a clean pass, so the error-log button remains
        ' reachable after a failure.
        If m_CalledFrom = "Auto" Then
            If Not m_blnError Then
                Me.Close()
            End If
        End If

    End Sub

    Private Sub RunBasicWash()
        Dim xmlrItems As XmlTextReader
        Dim strName As String
        Dim errReadingXml As Exception, errDocumentHistory As Exception, errCookie As Exception, errIETempFiles As Exception
        Dim errIEAutoComplete As Exception, errRecycleBin As Exception, errRunHistory As Exception, errTempFiles As Exception
        ' Any exception outside the per-item Try blocks ends the rest of this pass. It is
        ' logged and sets m_blnError. This includes a malformed file or a Selected attribute
        ' that CBool cannot convert.
        Try
            ' Dir returns an empty string when basic.xml is missing; Exit Try then goes straight
            ' to Finally with no reader opened.
            If Dir(xmlPath & "\basic.xml") = vbNullString Then Exit Try
            xmlrItems = New XmlTextReader(xmlPath & "\basic.xml")
            ' Whitespace nodes are skipped, so Read visits only the markup nodes whose names are
            ' matched below.
            xmlrItems.WhitespaceHandling = WhitespaceHandling.None
            Do While xmlrItems.Read()
                ' Element names are compared in lower case, so the file's tag case does not
                ' matter. End tags carry the same name as their start tags.
                strName = xmlrItems.Name.ToLower
                Select Case strName
                    Case "documenthistory"
                        ' The same pattern is used for every category. It marks the label with
                        ' "->", runs the wash, then sets Success or logs the error. The inner
                        ' Catch keeps one category's failure from ending the loop.
                        If CBool(xmlrItems.GetAttribute("Selected")) Then
                            Try
                                SetMsg(washCurrent, lblDocumentHistory, "->")
                                DeleteRecentDocs()
                                SetMsg(washSuccess, lblDocumentHistory, "Success")
                            Catch errDocumentHistory
                                WriteErrorLog("Source : Document History")
                                WriteErrorLog("Error  : " & errDocumentHistory.Message)
                                SetMsg(washError, lblDocumentHistory, "Error occurred while washing <Document History>")
                                m_blnError = True
                            Finally
                                ' Finally always clears the "->" marker, whether the wash
                                ' succeeded or failed.
                                SetMsg(washCurrent, lblDocumentHistory, "")
                            End Try
                        End If
                    Case "cookies"
                        ' Only this case checks IsStartElement, so the cookie wash acts on the
                        ' start tag and not on a matching end tag.
                        If xmlrItems.IsStartElement Then
                            If CBool(xmlrItems.GetAttribute("Selected")) Then
                                Try
                                    SetMsg(washCurrent, lblIECookies, "->")
                                    DeleteCookie()
                                    SetMsg(washSuccess, lblIECookies, "Success")
                                Catch errCookie
                                    WriteErrorLog("Source : Intenet Explorer Cookies")
                                    WriteErrorLog("Error  : " & errCookie.Message)
                                    SetMsg(washError, lblIECookies, "Error occurred while washing <Internet Explorer Cookies>")
                                    m_blnError = True
                                Finally
                                    SetMsg(washCurrent, lblIECookies, "")
                                End Try
                            End If
                        End If
                    Case "ietempfiles"
                        If CBool(xmlrItems.GetAttribute("Selected")) Then
                            Try
                                SetMsg(washCurrent, lblIETempFiles, "->")
                                DeleteIETempFiles()
                                SetMsg(washSuccess, lblIETempFiles, "Success")
                            Catch errIETempFiles
                                m_blnError = True
                                WriteErrorLog("Source : Intrnet Explorer Temporary Internet Files")
                                WriteErrorLog("Error  : " & errIETempFiles.Message)
                                SetMsg(washError, lblIETempFiles, "Error occurred while washing <Internet Explorer Temp Files>")
                            Finally
                                SetMsg(washCurrent, lblIETempFiles, "")
                            End Try
                        End If
                    Case "ieautocomplete"
                        If CBool(xmlrItems.GetAttribute("Selected")) Then
                            Try
                                SetMsg(washCurrent, lblIEAutoComplete, "->")
                                DeleteAutoComplete()
                                SetMsg(washSuccess, lblIEAutoComplete, "Success")
                            Catch errIEAutoComplete
                                WriteErrorLog("Source : Internet Explorer Auto Complete")
                                WriteErrorLog("Error  : " & errIEAutoComplete.Message)
                                SetMsg(washError, lblIEAutoComplete, "Error occurred while washing <Internet Explorer Auto Complete>")
                                m_blnError = True
                            Finally
                                SetMsg(washCurrent, lblIEAutoComplete, "")
                            End Try
                        End If
                    Case "recyclebin"
                        If CBool(xmlrItems.GetAttribute("Selected")) Then
                            Try
                                SetMsg(washCurrent, lblRecycleBin, "->")
                                EmptyRecycleBin()
                                SetMsg(washSuccess, lblRecycleBin, "Success")
                            Catch errRecycleBin
                                m_blnError = True
                                WriteErrorLog("Source : Recycle Bin")
                                WriteErrorLog("Error  : " & errRecycleBin.Message)
                                SetMsg(washError, lblRecycleBin, "Error occurred while washing <Recyle Bin>")
                            Finally
                                SetMsg(washCurrent, lblRecycleBin, "")
                            End Try
                        End If
                    Case "runhistory"
                        If CBool(xmlrItems.GetAttribute("Selected")) Then
                            Try
                                SetMsg(washCurrent, lblRunHistory, "->")
                                DeleteRunHistory()
                                SetMsg(washSuccess, lblRunHistory, "Success")
                            Catch errRunHistory
                                m_blnError = True
                                SetMsg(washError, lblRunHistory, "Error occurred while washing <Run History>")
                                WriteErrorLog("Source : Windows Run History")
                                WriteErrorLog("Error  : " & errRunHistory.Message)
                            Finally
                                SetMsg(washCurrent, lblRunHistory, "")
                            End Try
                        End If
                    Case "tempfiles"
                        If CBool(xmlrItems.GetAttribute("Selected")) Then
                            Try
                                SetMsg(washCurrent, lblTempFiles, "->")
                                DeleteTempFiles()
                                SetMsg(washSuccess, lblTempFiles, "Success")
                            Catch errTempFiles
                                m_blnError = True
                                WriteErrorLog("Source : Windows Temp Files")
                                WriteErrorLog("Error  : " & errTempFiles.Message)
                                SetMsg(washError, lblTempFiles, "Error occurred while washing <Windows Temporary Files>")
                            Finally
                                SetMsg(washCurrent, lblTempFiles, "")
                            End Try
                        End If
                End Select
            Loop
        Catch errReadingXml
            m_blnError = True
            WriteErrorLog("Source : basic.xml")
            WriteErrorLog("Error  : " & errReadingXml.Message)
        Finally
            ' Closing here covers the normal end, the Exit Try when the file is missing, and any
            ' exception from reading.
            If Not xmlrItems Is Nothing Then
                xmlrItems.Close()
            End If
            ' Clears any helper that a category left assigned after an exception skipped its own
            ' cleanup line.
            If Not objclsIEWash Is Nothing Then objclsIEWash = Nothing
            If Not objclsUtils Is Nothing Then objclsUtils = Nothing
            xmlrItems = Nothing

        End Try
    End Sub

    ''' <summary>
    ''' custom.xml lists item names. Each non-empty item element's text names another XML file in
    ''' xmlPath that describes what to wash. Errors are gathered into one message on lblCustomItems,
    ''' and Success is decided once at the end.
    ''' </summary>
    Private Sub RunCustomWash()
        Dim xmlrItems As XmlTextReader
        Dim errReadingXml As Exception, errDeleteCustomItem As Exception
        Dim strName As String
        Dim iItemCount As Integer = 0

        Try
            ' A missing custom.xml skips the whole custom pass; Finally then leaves lblCustomItems
            ' without a Success mark because iItemCount stays 0.
            If Dir(xmlPath & "\custom.xml") = vbNullString Then Exit Try
            xmlrItems = New XmlTextReader(xmlPath & "\custom.xml")
            xmlrItems.WhitespaceHandling = WhitespaceHandling.None

            Do While xmlrItems.Read
                strName = xmlrItems.Name.ToLower()
                ' IsEmptyElement excludes self-closing item tags, which have no text for
                ' ReadString to return.
                If (strName) = "item" And (xmlrItems.IsEmptyElement = False) Then
                    ' The count is taken before checking that the item's file exists. An item
                    ' whose file is absent still counts, and with no errors it still leads to
                    ' Success.
                    iItemCount = iItemCount + 1
                    strName = xmlrItems.ReadString
                    If Dir(xmlPath & "\" & strName & ".xml") <> vbNullString Then
                        Try
                            SetMsg(washCurrent, lblCustomItems, "->")
                            ' No per-item Success is set here; success for all custom items is
                            ' decided once in Finally.
                            WashCustomItem(strName)
                        Catch errDeleteCustomItem
                            m_blnError = True
                            WriteErrorLog("Source : Custom Item " & strName)
                            WriteErrorLog("Error  : " & errDeleteCustomItem.Message)
                            ' SetCustomErrMsg adds this item's name to any earlier error text
                            ' instead of replacing it.
                            SetCustomErrMsg(washError, lblCustomItems, strName)
                        Finally
                        End Try
                    End If
                End If
            Loop
        Catch errReadingXml
            m_blnError = True
            WriteErrorLog("Source : custom.xml")
            WriteErrorLog("Error  : " & errReadingXml.Message)
            SetCustomErrMsg(washError, lblCustomItems, "custom.xml")
        Finally
            ' Resets the label and removes the "->" marker. Success is then shown only if
            ' washError holds no text for this label and at least one item was seen. For example,
            ' with two items where the second fails, washError has text, so no Success icon is
            ' set.
            lblCustomItems.Text = "Custom Items"
            SetMsg(washCurrent, lblCustomItems, "")
            If washError.GetError(lblCustomItems) = "" Then
                If iItemCount > 0 Then
                    SetMsg(washSuccess, lblCustomItems, "Success")
                End If
            End If

            If Not xmlrItems Is Nothing Then
                xmlrItems.Close()
            End If
            xmlrItems = Nothing

        End Try
    End Sub

    'This procedure sets the current status in the form.
    Private Sub SetMsg(ByRef ErrProvider As ErrorProvider, ByRef ctrl As Label, ByVal msg As String)
        ' An empty msg removes the provider's icon for that label. This is how the Finally blocks
        ' clear the "->" marker.
        ErrProvider.SetError(ctrl, msg)
        ErrProvider.SetIconAlignment(ctrl, ErrorIconAlignment.MiddleLeft)
        ' The wash runs on the UI thread, so the form is repainted here; otherwise the marker
        ' changes would not be seen until the pass ended.
        Me.Refresh()
    End Sub


    ''' <summary>
    ''' Builds one growing error message per label. For example, a first failure on "a" gives "Error
    ''' occured while processing &lt;a&gt;", and a later failure on "b" turns it into "Error occured
    ''' while processing &lt;a&gt;,&lt;b&gt;".
    ''' </summary>
    Private Sub SetCustomErrMsg(ByRef ErrProvider As ErrorProvider, ByRef ctrl As Label, ByVal msg As String)
        Dim strError As String

        If ErrProvider.GetError(ctrl) <> "" Then
            strError = ErrProvider.GetError(ctrl)
            strError = strError & ",<" & msg & ">"
        Else
            strError = "Error occured while processing <" & msg & ">"
        End If
        ErrProvider.SetError(ctrl, "")
        ErrProvider.SetError(ctrl, strError)
        ErrProvider.SetIconAlignment(ctrl, ErrorIconAlignment.MiddleLeft)
        Me.Refresh()
    End Sub

    'This procedure empties recent document history.
    Private Sub DeleteRecentDocs()

        ' No DisplayDetails handler is attached to MiscWash, so this step leaves mintFileCount
        ' unchanged.
        Dim objclsMiscWash As New MiscWash

        objclsMiscWash.DeleteRecentDocs()
        lblDisplay.Text = "Document history washed"
        objclsMiscWash = Nothing
    End Sub

    'This procedure deletes IE Auto complete history from registry.
    Private Sub DeleteAutoComplete()

        objclsUtils = New utils
        ' The handler is added to each new utils instance, because the WithEvents field is
        ' replaced on every call.
        AddHandler objclsUtils.DisplayDetails, AddressOf Me.DisplayFileDetails

        ' Removes values under the typed-URL key, with the string passed to DeleteRegistryValues
        ' exactly as written. Each item the helper reports adds to mintFileCount through
        ' DisplayFileDetails.
        objclsUtils.DeleteRegistryValues("HKEY_CURRENT_USER\software\microsoft\internet explorer\typedurls\*")
        lblDisplay.Text = mintFileCount.ToString & " item(s) washed."

        objclsUtils = Nothing
    End Sub


    'This procedure empties recycle bin.
    Private Sub EmptyRecycleBin()

        ' The recycle-bin helper gets the form's window handle and has no DisplayDetails handler,
        ' so the message shows the count left by earlier steps.
        Dim objclsRecycBinWash As New recyclebin
        objclsRecycBinWash.EmptyRecycleBin(Me.Handle)
        lblDisplay.Text = mintFileCount.ToString & " item(s) deleted."
        objclsRecycBinWash = Nothing

    End Sub

    'This procedure deletes Find History from registry.
    Private Sub DeleteFindSearchHistory()

        objclsUtils = New utils
        AddHandler objclsUtils.DisplayDetails, AddressOf Me.DisplayFileDetails

        objclsUtils.DeleteRegistryValues("HKEY_CURRENT_USER\software\microsoft\search assistant\acmru\*")
        lblDisplay.Text = mintFileCount.ToString & " item(s) deleted."

        objclsUtils = Nothing
    End Sub

    'This procedure deletes Run History from registry.
    Private Sub DeleteRunHistory()

        objclsUtils = New utils
        AddHandler objclsUtils.DisplayDetails, AddressOf Me.DisplayFileDetails

        objclsUtils.DeleteRegistryValues("HKEY_CURRENT_USER\software\microsoft\windows\currentversion\explorer\runMRU\*")
        lblDisplay.Text = mintFileCount.ToString & " item(s) deleted."

        objclsUtils = Nothing
    End Sub

    'This procedure deletes TEMP files and folders.
    Private Sub DeleteTempFiles()

        objclsUtils = New utils
        AddHandler objclsUtils.DisplayDetails, AddressOf Me.DisplayFileDetails

        ' Cleans the current user's temp path first, then the Windows Temp folder derived below.
        ' Both sets of reported items add to the same count.
        objclsUtils.DeleteFilesFolders(Path.GetTempPath)
        Dim strWindowsTempPath As String = Environment.GetFolderPath(Environment.SpecialFolder.System)
        ' Derives the Windows Temp folder from the system folder. For example,
        ' "C:\Windows\System32" has its last "\" at position 11, Substring(0, 11) gives
        ' "C:\Windows\", and adding "Temp" gives "C:\Windows\Temp".
        strWindowsTempPath = strWindowsTempPath.Substring(0, InStrRev(strWindowsTempPath, "\")) & "Temp"
        objclsUtils.DeleteFilesFolders(strWindowsTempPath)
        lblDisplay.Text = mintFileCount.ToString & " item(s) deleted."

        objclsUtils = Nothing
    End Sub

    'This procedure wash items based on entry in custom.xml file and updates the display area.
    Private Sub WashCustomItem(ByVal strItem As String)

        Dim i As Integer
        ' Both arrays are handed to ReadCustomEntry. Below, an empty first slot means the item has
        ' no entries of that kind.
        Dim strFiles(0) As String
        Dim strReg(0) As String
        Dim objXmlReadWrite As XmlReadWrite

        objXmlReadWrite = New XmlReadWrite
        objXmlReadWrite.ReadCustomEntry(strItem, strFiles, strReg)

        objclsUtils = New utils
        AddHandler objclsUtils.DisplayDetails, AddressOf Me.DisplayFileDetails

        '-------------------------------------------------------------------------
        ' If there are any FILE entries to be deleted, then delete them 
        '-------------------------------------------------------------------------
        If Not strFiles(0) = "" Then
            ' The loop stops at UBound - 1, so the last slot of the array is not processed. The
            ' same holds for the registry loop below.
            For i = 0 To UBound(strFiles) - 1
                objclsUtils.DeleteFilesFolders(strFiles(i))
            Next
        End If

        '-------------------------------------------------------------------------
        ' If there are any REGISTRY entries to be deleted, then delete them 
        '-------------------------------------------------------------------------
        If Not strReg(0) = "" Then
            For i = 0 To UBound(strReg) - 1
                objclsUtils.DeleteRegistryValues(strReg(i))
            Next
        End If

        lblDisplay.Text = mintFileCount.ToString & " item(s) deleted."

        objXmlReadWrite = Nothing
        objclsUtils = Nothing
    End Sub

    'This procedure empties TEMPORARY INTERNET FILES .
    Private Sub DeleteIETempFiles()

        ' The IE helper is given the "Delete-Temp" command; its reported items feed the shared
        ' count.
        objclsIEWash = New iewash()
        AddHandler objclsIEWash.DisplayDetails, AddressOf DisplayFileDetails

        objclsIEWash.IEWasher("Delete-Temp")
        lblDisplay.Text = mintFileCount.ToString & " item(s) deleted."

        objclsIEWash = Nothing

        ' In Auto mode, history and the internet cache are also cleaned, but only if no earlier
        ' category in this pass has failed. The flag reflects only the categories that basic.xml
        ' lists before this one.
        If m_CalledFrom = "Auto" Then
            If Not m_blnError Then

                objclsUtils = New utils
                AddHandler objclsUtils.DisplayDetails, AddressOf Me.DisplayFileDetails

                objclsUtils.DeleteSystemFilesFolders(Environment.GetFolderPath(Environment.SpecialFolder.History), "History")
                objclsUtils.DeleteSystemFilesFolders(Environment.GetFolderPath(Environment.SpecialFolder.InternetCache), "Temp")
                lblDisplay.Text = mintFileCount.ToString & " item(s) deleted."

                objclsUtils = Nothing

            End If
        End If

    End Sub

    'This procedure deletes Internet Explorer cookies.
    Private Sub DeleteCookie()

        ' The same iewash routine is used as for temp files, with the "Delete-Cookie" command.
        objclsIEWash = New iewash()
        AddHandler objclsIEWash.DisplayDetails, AddressOf DisplayFileDetails

        objclsIEWash.IEWasher("Delete-Cookie")
        lblDisplay.Text = mintFileCount.ToString & " item(s) deleted."
        objclsIEWash = Nothing

    End Sub


    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnViewErrorLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewErrorLog.Click
        Dim objfrmErrorLog As New frmErrorLog
        ' The dialog is filled with the text returned by DisplayError and shown modally, so this
        ' form waits until it is closed.
        objfrmErrorLog.txtError.Text = DisplayError()
        objfrmErrorLog.ShowDialog()
        objfrmErrorLog = Nothing
    End Sub

End Class
