''' <summary>
''' Shows and edits the folder and registry-entry lists stored for one custom item. FillForm must be
''' called first: it records the item name, loads both lists through XmlReadWrite and chooses which
''' list the radio buttons show. The two array fields are the working copies that every handler
''' reads and replaces. Add and edit pass those arrays to a modal frmCustomEntry and take back its
''' SavedFolders and SavedRegEntries. Delete rebuilds the current array without the selected text
''' and writes both arrays back with WriteCustomEntry. The form is listed in FormsCollection.Forms
''' from construction until it closes, and the edit and delete buttons are meant to be enabled only
''' while a row is selected.
''' </summary>
Public Class frmCustomDetails
    Inherits frmBase

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        FormsCollection.Forms.Add(Me)

    End Sub

    Private m_Folders() As String
    Private m_RegEntries() As String
    Private m_Item As String

    Private Sub frmCustomDetails_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lvwDetails.Columns.Item(0).Width = lvwDetails.Width - 22
    End Sub

    Private Sub rbnFolders_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbnFolders.CheckedChanged
        Try
            If Me.Visible = True Then
                If rbnFolders.Checked = True Then
                    Call FillListView(m_Folders)
                Else
                    Call FillListView(m_RegEntries)
                End If
            End If
            btnCustomDelete.Enabled = False
            btnCustomEdit.Enabled = False
        Catch ex As Exception
            MessageBox.Show("Error occured while populating listview.", "Ki-Washer Error")
        End Try
    End Sub

    Private Sub lvwDetails_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwDetails.SelectedIndexChanged
        btnCustomEdit.Enabled = True
        btnCustomDelete.Enabled = True
    End Sub

    Private Sub lvwDetails_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwDetails.MouseUp
        If lvwDetails.SelectedItems.Count = 0 Then
            btnCustomEdit.Enabled = False
            btnCustomDelete.Enabled = False
        End If
    End Sub


    Private Sub btnCustomDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustomDelete.Click
        Dim objXmlRead As XmlReadWrite
        Dim arrTempArray() As String
        Dim intTempCtr As Integer
        Dim intListCtr As Integer

        If MessageBox.Show("Do you want to delete <" & lvwDetails.SelectedItems.Item(0).Text & "> ?", "Ki-Washer Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then

            Try
                If rbnFolders.Checked = True Then
                    'delete item from m_Folders dynamic array
                    If UBound(m_Folders) > 0 Then
                        ReDim arrTempArray(UBound(m_Folders) - 1)
                    Else : ReDim arrTempArray(0)
                    End If
                    intTempCtr = 0
                    For intListCtr = 0 To UBound(m_Folders)
                        If m_Folders(intListCtr) <> lvwDetails.SelectedItems(0).Text Then
                            arrTempArray(intTempCtr) = m_Folders(intListCtr)
                            intTempCtr = intTempCtr + 1
                        End If
                    Next
                    m_Folders = arrTempArray
                End If

                'delete item from m_RegEntries dynamic array
                If rbnRegistryEntries.Checked = True Then
                    If UBound(m_RegEntries) > 0 Then
                        ReDim arrTempArray(UBound(m_RegEntries) - 1)
                    Else : ReDim arrTempArray(0)
                    End If
                    intTempCtr = 0
                    For intListCtr = 0 To UBound(m_RegEntries)
                        If m_RegEntries(intListCtr) <> lvwDetails.SelectedItems(0).Text Then
                            arrTempArray(intTempCtr) = m_RegEntries(intListCtr)
                            intTempCtr = intTempCtr + 1
                        End If
                    Next
                    m_RegEntries = arrTempArray
                End If

                'removes folder from xmlfile
                objXmlRead = New XmlReadWrite()
                objXmlRead.WriteCustomEntry(m_Item, m_Folders, m_RegEntries)
                objXmlRead = Nothing

                'remove item from the listview
                lvwDetails.SelectedItems.Item(0).Remove()
            Catch ex As Exception
                MessageBox.Show("Error occured while deleting the selected item.", "Ki-Washer Error")
            Finally
                objXmlRead = Nothing
            End Try
        End If

        lvwDetails.SelectedItems.Clear()
        btnCustomEdit.Enabled = False
        btnCustomDelete.Enabled = False
    End Sub

    Private Sub btnCustomAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustomAdd.Click
        Dim frmTempCustomEntry As frmCustomEntry

        Try
            frmTempCustomEntry = New frmCustomEntry(m_Folders, m_RegEntries)
            With frmTempCustomEntry
                If rbnFolders.Checked = True Then
                    .rbnFolder.Checked = True
                    .rbnRegistry.Enabled = False
                    .grpRegistryHive.Enabled = False
                Else
                    .rbnRegistry.Checked = True
                    .rbnFolder.Enabled = False
                    .grpRegistryHive.Enabled = True
                End If
                .Mode = "A"c
                .txtName.Text = m_Item
                .txtName.Enabled = False
                .txtValue.Focus()
                .ShowDialog()
            End With

            m_Folders = frmTempCustomEntry.SavedFolders
            m_RegEntries = frmTempCustomEntry.SavedRegEntries
        Catch ex As Exception
            MessageBox.Show("Error occured while adding the item.", "Ki-Washer Error")
        Finally
            frmTempCustomEntry = Nothing
        End Try
    End Sub

    Private Sub frmCustomDetails_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        FormsCollection.Forms.Remove(Me)
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnCustomEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustomEdit.Click
        Dim frmTempCustomEntry As frmCustomEntry
        Dim strSavedName As String
        Dim strSavedHive As String
        Dim strSavedValue As String

        Try
            frmTempCustomEntry = New frmCustomEntry(m_Folders, m_RegEntries)
            Dim tempItem As String
            With frmTempCustomEntry
                If rbnFolders.Checked = True Then
                    .rbnFolder.Checked = True
                    .rbnRegistry.Enabled = False
                    .grpRegistryHive.Enabled = False
                    .txtValue.Text = lvwDetails.SelectedItems.Item(0).Text
                Else
                    strSavedName = lvwDetails.SelectedItems.Item(0).Text
                    strSavedHive = strSavedName.Substring(0, InStr(strSavedName, "\") - 1)
                    strSavedValue = strSavedName.Substring(InStr(strSavedName, "\"))
                    tempItem = strSavedHive.ToLower
                    Select Case tempItem
                        Case "hkey_classes_root"
                            .rbnClassesRoot.Checked = True
                        Case "hkey_local_machine"
                            .rbnLocalMachine.Checked = True
                        Case "hkey_current_config"
                            .rbnCurrentConfig.Checked = True
                        Case "hkey_current_user"
                            .rbnCurrentUser.Checked = True
                        Case "hkey_users"
                            .rbnUsers.Checked = True
                    End Select
                    .rbnRegistry.Checked = True
                    .rbnFolder.Enabled = False
                    .grpRegistryHive.Enabled = True
                    .txtValue.Text = strSavedValue
                End If
                .Mode = "E"c
                .SavedValue = lvwDetails.SelectedItems.Item(0).Text
                .txtName.Text = m_Item
                .txtName.Enabled = False
                .txtValue.Focus()
                .ShowDialog()
            End With
            m_Folders = frmTempCustomEntry.SavedFolders
            m_RegEntries = frmTempCustomEntry.SavedRegEntries
        Catch ex As Exception
            MessageBox.Show("Error occured while editing the item.", "Ki-Washer Error")
        Finally
            frmTempCustomEntry = Nothing
            lvwDetails.SelectedItems.Clear()
            btnCustomEdit.Enabled = False
            btnCustomDelete.Enabled = False
        End Try
    End Sub

    Public Sub FillForm(ByVal strItem As String)
        Dim objXmlRead As XmlReadWrite

        ReDim m_Folders(0)
        ReDim m_RegEntries(0)
        m_Item = strItem

        objXmlRead = New XmlReadWrite()
        objXmlRead.ReadCustomEntry(strItem, m_Folders, m_RegEntries)

        If m_Folders(0) <> "" Then
            'if file entries are present, check the rbnFolders radio button and populates the listview
            rbnFolders.Checked = True
            ReDim Preserve m_Folders(UBound(m_Folders) - 1)
            Call FillListView(m_Folders)

            'if registry entries are present, sets the m_RegEntries array
            If m_RegEntries(0) <> "" Then
                ReDim Preserve m_RegEntries(UBound(m_RegEntries) - 1)
            End If
        ElseIf m_RegEntries(0) <> "" Then
            'if file entries does not exist, check the Registry radio button and populates the m_RegEntries var
            rbnRegistryEntries.Checked = True
            ReDim Preserve m_RegEntries(UBound(m_RegEntries) - 1)
            Call FillListView(m_RegEntries)
        End If
    End Sub

    Private Sub FillListView(ByVal arrSource() As String)
        Dim intCounter As Integer

        lvwDetails.Items.Clear()
        If Not arrSource Is Nothing Then
            If arrSource(0) <> "" Then
                For intCounter = 0 To UBound(arrSource)
                    lvwDetails.Items.Add(arrSource(intCounter))
                Next
            End If
        End If
    End Sub
End Class
