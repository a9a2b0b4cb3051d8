' Lets the user create a custom list, or add to or edit the folder, file and registry entries of
' one, depending on the Mode character the caller sets: "N" creates a list, "A" appends a value
' and "E" replaces a saved value. Each constructor adds the form to FormsCollection.Forms and the
' Closed handler removes it, so OK can find an open frmMain or frmCustomDetails there by Name and
' update its list view. OK runs both validators, which report through SetError and the
' ErrorProvider. It then writes through XmlReadWrite and updates m_SavedFolders or
' m_SavedRegEntries, which callers read back through the properties.
Option Strict On
Option Explicit On 

'<summary>
'Provides user interface to manage custom list, and individual entries in it.
'</summary>
'<remarks>
'It supports addition, deletion, and editing of entries in the list
'</remarks>
Public Class frmCustomEntry
    Inherits cytefen.frmBase

    ''' <summary>
    ''' Holds "N", "A" or "E" as set through Mode. btnOK_Click and the validators branch on it, and
    ''' with any other value OK saves nothing and just closes.
    ''' </summary>
    Private m_Mode As Char                 'Indicates if it is new entry/modify/move action
    ''' <summary>
    ''' Folder and file paths already in the list. An array whose element 0 is empty stands for an
    ''' empty list, and mode A reads element 0 with no Nothing check, so the array needs at least
    ''' one element there.
    ''' </summary>
    Private m_SavedFolders() As String
    ''' <summary>
    ''' Registry entries already in the list, each stored as hive &amp; "\" &amp; path. They follow
    ''' the same empty-list rule as m_SavedFolders.
    ''' </summary>
    Private m_SavedRegEntries() As String
    ''' <summary>
    ''' The value being edited in mode E. Entries and list view rows are matched against it with an
    ''' exact, case-sensitive comparison.
    ''' </summary>
    Private m_SavedValue As String

    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        ' Added here and removed in frmCustomEntry_Closed, so btnOK_Click can look up open forms
        ' by Name in this collection.
        FormsCollection.Forms.Add(Me)
    End Sub

    ''' <summary>
    ''' ByRef only affects the caller's variables. The fields share the caller's array objects, so
    ''' in-place edits in mode E show in the caller's arrays. ReDim Preserve in mode A creates new
    ''' arrays, which the caller sees only through SavedFolders and SavedRegEntries.
    ''' </summary>
    Public Sub New(ByRef strFolders() As String, ByRef strRegEntries() As String)
        MyBase.New()

        Me.InitializeComponent()
        FormsCollection.Forms.Add(Me)

        m_SavedFolders = strFolders
        m_SavedRegEntries = strRegEntries

    End Sub

    Private Sub frmCustomEntry_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        FormsCollection.Forms.Remove(Me)
    End Sub

    Private Sub rbnRegistry_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnRegistry.CheckedChanged
        Me.grpRegistryHive.Enabled = Me.rbnRegistry.Checked
        Me.btnBrowse.Enabled = Not Me.rbnRegistry.Checked
        ' Switching type clears the value because folder and registry paths are validated
        ' differently. This runs on both check and uncheck of rbnRegistry.
        Me.txtValue.Text = ""
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim frmFolderBrowserOld As DirectoryDialog
        Dim frmFolderBrowserNew As SpecificDirectoryDialog

        Try
            ' The plain DirectoryDialog opens when the box is empty, when Dir finds no folder at
            ' that path, or when the path starts with two backslashes. Otherwise
            ' SpecificDirectoryDialog opens at the typed folder. Or evaluates all three tests,
            ' while AndAlso keeps Substring(0, 2) off a one-character value.
            If Trim(Me.txtValue.Text).Length = 0 Or (Dir(Me.txtValue.Text, FileAttribute.Directory) = "") Or (Trim(Me.txtValue.Text).Length > 1 AndAlso Me.txtValue.Text.Substring(0, 2) = "\\") Then
                frmFolderBrowserOld = New DirectoryDialog
                frmFolderBrowserOld.Title = "Select Folder"
                frmFolderBrowserOld.BrowseFor = DirectoryDialog.BrowseForTypes.FilesAndDirectories
                If frmFolderBrowserOld.ShowDialog(Me) = DialogResult.OK Then
                    Me.txtValue.Text = frmFolderBrowserOld.Selected
                End If
            Else
                frmFolderBrowserNew = New SpecificDirectoryDialog
                frmFolderBrowserNew.Title = "Select Folder"
                If frmFolderBrowserNew.ShowDialog(Me.txtValue.Text, Me.Handle) Then
                    Me.txtValue.Text = frmFolderBrowserNew.Selected
                End If
            End If
        Catch ex As Exception
            ' A failure in either dialog is reported here, and txtValue keeps its old text.
            MessageBox.Show("Error occured while displaying folder browser control", "Melberen-Washer Error", MessageBoxButtons.OK, MessageBoxIcon.None)

        Finally
            frmFolderBrowserOld = Nothing
            frmFolderBrowserNew = Nothing
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim ErrData As TextBox
        Dim XMLwrite As XmlReadWrite
        Dim frmTemp As Form
        Dim frmMain As frmMain
        Dim frmCustomDetails As frmCustomDetails
        Dim bFound As Boolean

        Try
            ' A new TextBox has an empty Name, so ErrData works as an empty slot. SetError fills
            ' it, by reference, with the first control that fails.
            ErrData = New TextBox
            'Validation checks

            Call ValidateNameField(ErrData)
            ' Both validators run, so each invalid box gets its own error icon even when the name
            ' has already failed.
            Call ValidateValueField(ErrData)

            'Code to check if all validations were cleared. Else focus ErrorControl
            If ErrData.Name <> "" Then
                ErrData.Focus()
                Exit Sub    'Exit the method without saving; if errors were encountered
            End If

            ErrData = Nothing

            'Code to check the mode of entry. New/Modify/Move.

            Select Case Me.Mode
                Case "N"c        'New Entry
                    ' Mode N writes the whole entry from this form's fields. It then appends the
                    ' name to frmMain's list if that form is open.
                    XMLwrite = New XmlReadWrite
                    XMLwrite.WriteCustomEntry(Me)
                    XMLwrite = Nothing

                    For Each frmTemp In FormsCollection.Forms
                        If frmTemp.Name = "frmMain" Then
                            frmMain = CType(frmTemp, frmMain)
                            Exit For
                        End If
                    Next

                    If Not frmMain Is Nothing Then
                        frmMain.lvwCustom.Items.Add(Me.txtName.Text)
                    End If

                    frmTemp = Nothing
                    frmMain = Nothing

                Case "A"c
                    XMLwrite = New XmlReadWrite
                    ' The saved arrays are passed before the new value is appended to them below.
                    XMLwrite.WriteCustomEntry(Me, m_SavedFolders, m_SavedRegEntries)
                    XMLwrite = Nothing

                    For Each frmTemp In FormsCollection.Forms
                        If frmTemp.Name = "frmCustomDetails" Then
                            frmCustomDetails = CType(frmTemp, frmCustomDetails)
                            Exit For
                        End If
                    Next

                    If Not frmCustomDetails Is Nothing Then
                        If Me.rbnRegistry.Checked Then
                            ' Registry rows carry the hive prefix so they match the form stored in
                            ' m_SavedRegEntries.
                            frmCustomDetails.lvwDetails.Items.Add(Common.GetSelectedHive(Me) & "\" & Me.txtValue.Text)
                        Else
                            frmCustomDetails.lvwDetails.Items.Add(Me.txtValue.Text)
                        End If
                    End If

                    frmTemp = Nothing
                    frmCustomDetails = Nothing

                    If Me.rbnFolder.Checked Then
                        ' An empty element 0 marks an empty list, so that slot is reused instead
                        ' of growing the array. For example, {""} becomes {"C:\a"}, while {"C:\a"}
                        ' grows to {"C:\a", "C:\b"}.
                        If m_SavedFolders(0) <> "" Then
                            ReDim Preserve m_SavedFolders(UBound(m_SavedFolders) + 1)
                        End If
                        m_SavedFolders(UBound(m_SavedFolders)) = Me.txtValue.Text
                    Else
                        ' The same rule applies to registry entries, which are stored with the
                        ' hive prefix.
                        If m_SavedRegEntries(0) <> "" Then
                            ReDim Preserve m_SavedRegEntries(UBound(m_SavedRegEntries) + 1)
                        End If
                        m_SavedRegEntries(UBound(m_SavedRegEntries)) = Common.GetSelectedHive(Me) & "\" & Me.txtValue.Text
                    End If

                Case "E"c
                    ' Nothing is written when the trimmed value is unchanged, but the form still
                    ' closes.
                    If Trim(Me.txtValue.Text) <> m_SavedValue Then
                        If Me.rbnFolder.Checked Then
                            Dim lngX As Integer
                            ' After Exit For, lngX keeps the matching index. If nothing matches,
                            ' the loop leaves lngX one past UBound, which is why the write is
                            ' guarded by bFound.
                            For lngX = 0 To UBound(m_SavedFolders)
                                If m_SavedFolders(lngX) = m_SavedValue Then
                                    bFound = True
                                    Exit For
                                End If
                            Next
                            If bFound Then
                                m_SavedFolders(lngX) = Me.txtValue.Text
                            End If
                        Else
                            Dim lngX As Integer
                            For lngX = 0 To UBound(m_SavedRegEntries)
                                If m_SavedRegEntries(lngX) = m_SavedValue Then
                                    bFound = True
                                    Exit For
                                End If
                            Next
                            If bFound Then
                                m_SavedRegEntries(lngX) = Common.GetSelectedHive(Me) & "\" & Me.txtValue.Text
                            End If
                        End If

                        'Update Value
                        XMLwrite = New XmlReadWrite
                        ' Mode E writes by list name with the full updated arrays.
                        XMLwrite.WriteCustomEntry(Me.txtName.Text, m_SavedFolders, m_SavedRegEntries)
                        XMLwrite = Nothing

                        For Each frmTemp In FormsCollection.Forms
                            If frmTemp.Name = "frmCustomDetails" Then
                                frmCustomDetails = CType(frmTemp, frmCustomDetails)
                                Exit For
                            End If
                        Next

                        If Not frmCustomDetails Is Nothing Then
                            Dim lngX As Integer
                            For lngX = 0 To frmCustomDetails.lvwDetails.Items.Count - 1
                                ' Only the first row whose text equals the old value is renamed.
                                If frmCustomDetails.lvwDetails.Items(lngX).Text = m_SavedValue Then
                                    If Me.rbnRegistry.Checked Then
                                        frmCustomDetails.lvwDetails.Items(lngX).Text = Common.GetSelectedHive(Me) & "\" & Me.txtValue.Text
                                    Else
                                        frmCustomDetails.lvwDetails.Items(lngX).Text = Me.txtValue.Text
                                    End If
                                    Exit For
                                End If
                            Next
                        End If

                        frmTemp = Nothing
                        frmCustomDetails = Nothing
                    End If


            End Select

        Catch ex As Exception
            MessageBox.Show("Error in saving the data", "Melberen-Washer Error")
        Finally
            ErrData = Nothing
            XMLwrite = Nothing
        End Try

        ' This is reached after a successful save and also after the Catch block, so the form
        ' closes even when saving failed. Only a validation failure keeps it open.
        Me.Close()

    End Sub

    ''' <summary>
    ''' Flags a blank name, or, in mode N, a name for which a file of that name plus .xml already
    ''' exists under Common.xmlPath. Otherwise it clears any earlier error on txtName.
    ''' </summary>
    Private Sub ValidateNameField(ByRef ErrCtrl As TextBox)

        ' Trim makes a name made only of spaces count as empty.
        If Trim(Me.txtName.Text).Length = 0 Then
            'Error Condition
            SetError(Me.txtName, ErrCtrl, "Name cannot be Null")

        ElseIf Me.Mode = "N"c AndAlso Dir(Common.xmlPath & "\" & Me.txtName.Text & ".xml") <> "" Then
            'Error Condition
            '   only required for a new entry and not for  modify and move
            SetError(Me.txtName, ErrCtrl, "The Name already exists. Please enter a unique name")

        Else
            'Remove the error message
            If Me.ErrProvider.GetError(Me.txtName) <> "" Then
                Me.ErrProvider.SetError(txtName, "")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks the value against the selected type and stops at the first failure, so each call
    ''' leaves at most one message on txtValue. The error is cleared only when every check passes.
    ''' </summary>
    Private Sub ValidateValueField(ByRef Errctrl As TextBox)
        Dim lngX As Integer

        If Trim(Me.txtValue.Text).Length = 0 Then
            'Error Condition
            SetError(Me.txtValue, Errctrl, "Value cannot be Null")
            Exit Sub
        End If

        'Check if Folder is selected
        If Me.rbnFolder.Checked = True Then
            ' The value is tried first as a folder, then as a file, so it may name either.
            Dim dirInfo As IO.DirectoryInfo = New IO.DirectoryInfo(Trim(Me.txtValue.Text))
            Dim fileInfo As IO.FileInfo
            If dirInfo.Exists = False Then
                fileInfo = New IO.FileInfo(Trim(Me.txtValue.Text))
                If fileInfo.Exists = False Then
                    SetError(Me.txtValue, Errctrl, "The selected file/folder does not exist. Please check and try again")
                    Exit Sub
                ElseIf InStr(fileInfo.Attributes.ToString, "System") > 0 Then
                    SetError(Me.txtValue, Errctrl, "You have selected a System file which cannot be included for wash. Please check and try again")
                    Exit Sub
                End If
            ElseIf InStr(dirInfo.Attributes.ToString, "System") > 0 Then
                SetError(Me.txtValue, Errctrl, "You have selected a System folder which cannot be included for wash. Please check and try again")
                Exit Sub
            End If
            dirInfo = Nothing
            fileInfo = Nothing
            ' A trimmed length of 3 matches a drive root such as "C:\". The confirmation defaults
            ' to No.
            If Trim(Me.txtValue.Text).Length = 3 Then
                If MessageBox.Show("Running this will result in deletion of one of the root folder. Continue?", "Melberen-Washer Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                    SetError(Me.txtValue, Errctrl, "Change the selected folder and try again")
                    Exit Sub
                End If
            End If
            ' Duplicate checks run only outside mode N, case-insensitively against the trimmed
            ' value. A Nothing array or an empty element 0 skips the check.
            If Me.Mode <> "N"c Then

                'Check if folder has already been selected. Done through m_SavedFolders array
                If Not m_SavedFolders Is Nothing Then
                    If m_SavedFolders(0) <> "" Then
                        For lngX = 0 To UBound(m_SavedFolders)
                            If m_SavedFolders(lngX).ToLower = Trim(Me.txtValue.Text).ToLower Then
                                SetError(Me.txtValue, Errctrl, "This file/folder has already been selected. Please check and try again")
                                Exit Sub
                            End If
                        Next
                    End If
                End If
            End If

        Else
            'Reg Edit has been selected
            If InStr(Me.txtValue.Text, "\") = 0 Then
                ' A registry value needs at least one backslash, because it is split below into a
                ' parent key and a last segment.
                SetError(Me.txtValue, Errctrl, "Invalid Registry Entry. Please check and try again")
                Exit Sub
            ElseIf Not m_SavedRegEntries Is Nothing Then
                If m_SavedRegEntries(0) <> "" Then
                    For lngX = 0 To UBound(m_SavedRegEntries)
                        ' Stored entries have the form hive & "\" & path, so the comparison
                        ' rebuilds that form in lower case.
                        If m_SavedRegEntries(lngX).ToLower = Common.GetSelectedHive(Me).ToLower & "\" & Trim(Me.txtValue.Text).ToLower Then
                            SetError(Me.txtValue, Errctrl, "This Registry value has already been selected. Please check and try again")
                            Exit Sub
                        End If
                    Next
                End If
            End If

            Dim strParentRegKey As String = Trim(Me.txtValue.Text)
            ' InStrRev is 1-based. For "Software\Foo\Bar" it returns 13, so Substring(0, 12) gives
            ' the parent "Software\Foo" and Substring(13) gives "Bar".
            strParentRegKey = strParentRegKey.Substring(0, InStrRev(strParentRegKey, "\") - 1)

            Dim strRegKey As String = Trim(Me.txtValue.Text).Substring(InStrRev(Trim(Me.txtValue.Text), "\"))
            Dim regCurrentKey As Microsoft.Win32.RegistryKey

            ' Each hive radio button is tested on its own. If none is checked, regCurrentKey stays
            ' Nothing and the entry is reported as missing.
            If Me.rbnClassesRoot.Checked = True Then
                ' Only the parent key is tested for existence here, so it is opened
                ' read-only.
                regCurrentKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(strParentRegKey)
            End If
            If Me.rbnCurrentUser.Checked = True Then
                regCurrentKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(strParentRegKey)
            End If
            If Me.rbnLocalMachine.Checked = True Then
                regCurrentKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(strParentRegKey)
            End If
            If Me.rbnUsers.Checked = True Then
                regCurrentKey = Microsoft.Win32.Registry.Users.OpenSubKey(strParentRegKey)
            End If
            If Me.rbnCurrentConfig.Checked = True Then
                regCurrentKey = Microsoft.Win32.Registry.CurrentConfig.OpenSubKey(strParentRegKey)
            End If

            If regCurrentKey Is Nothing Then
                SetError(Me.txtValue, Errctrl, "The registry entry does not exist. Please check and try again")
                Exit Sub
            End If
            ' The key was opened only to prove it exists, so it is closed at once.
            regCurrentKey.Close()

        End If

        'If code reached here then remove any existing Error Messages

        If Me.ErrProvider.GetError(Me.txtValue) <> "" Then
            Me.ErrProvider.SetError(txtValue, "")
        End If


    End Sub

    Private Sub SetError(ByRef ctrlTextBox As TextBox, ByRef ErrCtrl As TextBox, ByVal strMsg As String)
        ' Clearing first makes the new message replace any earlier one on that control.
        Me.ErrProvider.SetError(ctrlTextBox, "")

        Me.ErrProvider.SetError(ctrlTextBox, strMsg)
        Me.ErrProvider.SetIconAlignment(ctrlTextBox, ErrorIconAlignment.TopLeft)

        ' ErrCtrl is replaced only while it is still the unnamed placeholder, so the first failing
        ' control is the one btnOK_Click focuses.
        If ErrCtrl.Name = "" Then
            ErrCtrl = ctrlTextBox
        End If
    End Sub

    Private Sub txtName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtName.KeyPress

        ' Only letters, digits, space, backspace and period get through; any other key is dropped
        ' by setting Handled. The name becomes part of an .xml file path in ValidateNameField.
        If ((e.KeyChar >= "a"c And e.KeyChar <= "z"c) Or _
            (e.KeyChar >= "A"c And e.KeyChar <= "Z"c) Or _
            (e.KeyChar >= "0"c And e.KeyChar <= "9"c) Or _
            (Asc(e.KeyChar) = System.Windows.Forms.Keys.Space) Or _
            (Asc(e.KeyChar) = System.Windows.Forms.Keys.Back) Or _
            (e.KeyChar = "."c)) Then
        Else
            e.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Set by the caller before OK is clicked. It picks the save branch in btnOK_Click and turns
    ''' the duplicate checks on or off in ValidateValueField.
    ''' </summary>
    Public Property Mode() As Char
        Get
            Return m_Mode
        End Get
        Set(ByVal Value As Char)
            m_Mode = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the current field array. After an append in mode A, this is a new array, not the one
    ''' passed to the constructor.
    ''' </summary>
    Public ReadOnly Property SavedFolders() As String()
        Get
            Return m_SavedFolders
        End Get
    End Property

    Public ReadOnly Property SavedRegEntries() As String()
        Get
            Return m_SavedRegEntries
        End Get
    End Property

    ''' <summary>
    ''' To match an entry in mode E, it must equal the stored string exactly, which for registry
    ''' entries includes the hive prefix.
    ''' </summary>
    Public Property SavedValue() As String
        Get
            Return m_SavedValue
        End Get
        Set(ByVal Value As String)
            m_SavedValue = Value
        End Set
    End Property

End Class
