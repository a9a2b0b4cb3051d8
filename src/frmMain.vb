Public Class frmMain

    Sub New()
        MyBase.New()
        InitializeComponent()
        FormsCollection.Forms.Add(Me)

    End Sub

    #Region " Events "
    Private Sub btnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRun.Click
        Dim fform As frmAppRun
        Try

            fform = New frmAppRun
            fform.ShowDialog()

        Catch Ex As Exception
            MessageBox.Show("Error occured while running the application", "Ki-Washer Error", MessageBoxButtons.OK, MessageBoxIcon.None)
        Finally
            fform = Nothing
        End Try
    End Sub

    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim fForm As Form
        Try
            ' Check if changes are yet to be applied
            If btnApply.Enabled Then
                If MessageBox.Show("Do you want to apply changes before quitting?", _
                    "Ki-Washer Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                    MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                    ApplyChanges()
                End If
            End If

            ' close all forms
            For Each fForm In FormsCollection.Forms
                fForm.Close()
            Next

        Catch Ex As Exception
            ' close application if there were errors closing the other forms
            Application.Exit()
        End Try
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            lvwCustom.Columns(0).Width = lvwCustom.Width - 22
            Dim myFavIcon As New System.Drawing.Icon(GetType(frmMain), "ki-washer.ico")

            Icon = myFavIcon

        Catch Ex As Exception
        Finally
        End Try
    End Sub
    Private Sub btnCustomAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustomAdd.Click
        Dim fform As frmCustomEntry

        Try
            fform = New frmCustomEntry
            fform.Mode = "N"
            fform.ShowDialog()
        Catch Ex As Exception
            MessageBox.Show("Error occured while displaying Custom Entry form", "Ki-Washer Error", MessageBoxButtons.OK, MessageBoxIcon.None)
        Finally
            fform = Nothing
        End Try
    End Sub
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        ApplyChanges()
    End Sub

    Private Sub chkIECookies_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIECookies.CheckedChanged

        If chkIECookies.Checked Then
            btnKeep.Enabled = True
        Else
            btnKeep.Enabled = False
        End If
    End Sub
    Private Sub btnKeep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeep.Click
        Dim fform As frmCookiesOptions

        Try
            fform = New frmCookiesOptions
            If fform.PopulateCookies Then
                fform.ShowDialog()
            Else
                MessageBox.Show("Error occured while displaying Cookies option", "Ki-Washer Error", MessageBoxButtons.OK, MessageBoxIcon.None)
            End If
        Catch Ex As Exception
            MessageBox.Show("Error occured while displaying Cookies option", "Ki-Washer Error", MessageBoxButtons.OK, MessageBoxIcon.None)
        Finally
            fform = Nothing
            Common.ToggleApplyBtn(Me)
        End Try
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    Private Sub ToggleButtonStatus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIECookies.CheckedChanged, _
                chkWashOnStartup.CheckedChanged, chkTemporaryFiles.CheckedChanged, chkIETempFiles.CheckedChanged, _
                chkRecycleBin.CheckedChanged, chkRunHistory.CheckedChanged, chkDocumentHistory.CheckedChanged, _
                chkIEAutoComplete.CheckedChanged
        Try

            Common.ToggleApplyBtn(Me)

        Catch Ex As Exception
            MessageBox.Show("Error occured while checking for changes made in the current seession", _
                                "Ki-Washer Error", MessageBoxButtons.OK, MessageBoxIcon.None)
        End Try
    End Sub

    'Show frmCustomDetails containing the details of the selected custom item for update()
    Private Sub btnCustomEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCustomEdit.Click
        Dim fform As frmCustomDetails
        Try
            fform = New frmCustomDetails
            fform.FillForm(lvwCustom.SelectedItems(0).Text)
            fform.ShowDialog()


            fform = Nothing
            lvwCustom.SelectedItems.Clear()
            btnCustomEdit.Enabled = False
            btnCustomDelete.Enabled = False

        Catch Ex As Exception
            MessageBox.Show("Error in calling update custom form ", "Ki-Washer Error", MessageBoxButtons.OK, MessageBoxIcon.None)

        Finally
            fform = Nothing

        End Try
    End Sub

    'Toggle button status
    Private Sub lvwCustom_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwCustom.SelectedIndexChanged
        If btnCustomEdit.Enabled = False Then
            btnCustomEdit.Enabled = True
            btnCustomDelete.Enabled = True
        End If
    End Sub
    'Toggle button status
    Private Sub lvwCustom_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwCustom.MouseUp
        If lvwCustom.SelectedItems.Count = 0 Then
            btnCustomEdit.Enabled = False
            btnCustomDelete.Enabled = False
        End If
    End Sub

    'Delete the file and remove the item from the listview
    Private Sub btnCustomDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCustomDelete.Click
        Dim xmlhandler As XmlReadWrite

        'delete the file
        Try
            If MessageBox.Show("Do you want to delete <" & lvwCustom.SelectedItems(0).Text & ">?", "Ki-Washer Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                Kill(xmlPath & "\" & lvwCustom.SelectedItems(0).Text & ".xml")

                'Remove deleted item from list
                lvwCustom.SelectedItems(0).Remove()
            Else
                Exit Sub
            End If

            lvwCustom.SelectedItems.Clear()

            ' Update XML File
            xmlhandler = New XmlReadWrite
            xmlhandler.WriteCustomXml(Me)

            xmlhandler = Nothing

            ' Update SavedData structure
            UpdateSavedCustomData(Me)

            ' Toggle Button status
            btnCustomEdit.Enabled = False
            btnCustomDelete.Enabled = False

        Catch Ex As Exception
            MessageBox.Show("Error in calling Deleting custom item ", "Ki-Washer Error", MessageBoxButtons.OK, MessageBoxIcon.None)
            Exit Sub

        Finally
            xmlhandler = Nothing
        End Try
    End Sub

    'Toggle button status
    Private Sub lvwCustom_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lvwCustom.ItemCheck
        Dim Number As Integer
        Dim itemCnt As Integer
        Dim itemFound As Boolean = False
        Dim itemChanged As Boolean = False

        Try
            ' if selectedcustom items exists (opening edit), then check if the item changed matches with
            ' those selected values
            If Not SelectedCustomItems Is Nothing Then
                For itemCnt = 0 To lvwCustom.Items.Count - 1
                    itemFound = False
                    For Number = 0 To UBound(SelectedCustomItems)
                        ' set to true if current item is in SelectedCustomItems
                        If lvwCustom.Items(itemCnt).Text = SelectedCustomItems(Number) Then
                            itemFound = True
                            Exit For
                        End If
                    Next

                    If itemFound Then
                        ' IF ITEM CHECKED EXISTS IN SELECTED CUSTOMS ITEMS i.e. i.e. form was open in edit mode
                        ' on removing an item from selected values, enable apply and disable run
                        If lvwCustom.Items(itemCnt).Text = lvwCustom.Items(e.Index).Text Then
                            If e.NewValue = CheckState.Unchecked Then
                                itemChanged = True
                                Exit For
                            Else
                                ' on adding an item to selected values, check value of every other
                                ' item to check if anything has changed
                                Continue For
                            End If
                        Else
                            ' on adding/removing an item other than the one clicked on, 
                            ' enable apply, disable run if
                            ' item is unchecked
                            If Not lvwCustom.Items(itemCnt).Checked Then
                                itemChanged = True
                                Exit For
                            End If
                        End If
                    Else
                        ' ITEM CHECKED IS NOT SELECTED BUT OTHER ITEMS ARE 
                        If lvwCustom.Items(itemCnt).Text = lvwCustom.Items(e.Index).Text Then
                            If e.NewValue = CheckState.Checked Then
                                itemChanged = True
                                Exit For
                            Else
                                ' on removing an item from selected values, check value of every other
                                ' item to check if anything has changed
                                Continue For
                            End If
                        Else
                            ' on adding/removing an item other than the one clicked on, 
                            ' enable apply, disable run if
                            ' item is checked
                            If lvwCustom.Items(itemCnt).Checked Then
                                itemChanged = True
                                Exit For
                            End If

                        End If
                    End If


                Next
            Else
                ' if selectedcustom items does not exists (opening create), then check if the item changed is checked
                For itemCnt = 0 To lvwCustom.Items.Count - 1
                    If lvwCustom.Items(itemCnt).Text = lvwCustom.Items(e.Index).Text Then
                        If e.NewValue = CheckState.Checked Then
                            itemChanged = True
                            Exit For
                        Else
                            ' on removing an item from selected values, check value of every other
                            ' item to check if anything has changed
                            Continue For
                        End If
                    Else
                        ' on adding/removing an item other than the one clicked on, 
                        ' enable apply, disable run if
                        ' item is checked
                        If lvwCustom.Items(itemCnt).Checked Then
                            itemChanged = True
                            Exit For
                        End If

                    End If
                Next
            End If

            'Toggle the Apply and Run buttons
            Common.ToggleApplyBtn(Me)

            ' As in ToggleApplyBtn, nothing changes while the form is hidden, as when Start checks the
            ' saved items.
            If itemChanged AndAlso Visible Then
                btnApply.Enabled = True
                btnRun.Enabled = False
            End If

        Catch Ex As Exception
            MessageBox.Show("Error occured while checking for changes made in the current seession", _
                                "Ki-Washer Error", MessageBoxButtons.OK, MessageBoxIcon.None)

        End Try
    End Sub

#End Region

    #Region " Local Procs "
    Private Sub ApplyChanges()
        Dim xmlhandler As XmlReadWrite
        Dim utility As utils


        Try
            ' only create a service if changes affect service controller
            If SavedData.WashOnStartup <> chkWashOnStartup.Checked Then
                utility = New utils
                utility.RunOnStartup(chkWashOnStartup.Checked)
            End If

            ' Update Basic and Custom XML File
            xmlhandler = New XmlReadWrite
            xmlhandler.WriteBasicXml(Me)
            xmlhandler.WriteCustomXml(Me)

            xmlhandler = Nothing

            ' Update SavedData structure
            UpdateSavedBasicData(Me)
            UpdateSavedCustomData(Me)

            ' Toggle Button status
            btnApply.Enabled = False
            btnRun.Enabled = True

        Catch Ex As Exception
            MessageBox.Show("Error occured while applying the changes. Could not update record.", _
                    "Ki-Washer Error", MessageBoxButtons.OK, MessageBoxIcon.None)

        Finally
            xmlhandler = Nothing
            utility = Nothing

        End Try
    End Sub


    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Private Sub CheckUpdate()
        Me.Cursor = Cursors.WaitCursor
        Dim objStream As System.IO.Stream
        Dim objClient As New System.Net.WebClient
        Dim Work As utils
        Dim UpdateURL As String = "http://www.vendor.example/update/ki-washerversion.txt"
        Dim SizeStr As String
        Dim VersionTobeChecked As String
        Dim VersionStr As String
        Dim newVersionStr() As String
        Dim VersionFields() As String

        Try
            'open stream to the site. Downloads the comma delimited version file
            objStream = objClient.OpenRead(UpdateURL)
            VersionTobeChecked = Application.ProductVersion

            newVersionStr = VersionTobeChecked.Split(".")
            If Not newVersionStr Is Nothing Then
                VersionTobeChecked = newVersionStr(0) & "." & newVersionStr(1)
            End If

            ' read the stream and break into version and size string
            Dim srIn1 As New System.IO.StreamReader(objStream)
            SizeStr = srIn1.ReadToEnd()
            VersionFields = SizeStr.Split(",")
            If Not VersionFields Is Nothing Then
                VersionStr = VersionFields(0)
                SizeStr = VersionFields(1)
            Else
                MessageBox.Show("Error occured while checking for update. Please try again later", _
                                "Ki-Washer Error", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Exit Sub
            End If

            ' check the version of the downloaded file, if it differs from the current version, prompt for update
            If VersionTobeChecked.ToLower <> VersionStr.ToLower Then

                If MessageBox.Show("A newer version of size " & SizeStr & " is available for " & _
                            "download. Do youwant to download now ?", "Ki-Washer Confirmation", _
                            MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                            MessageBoxDefaultButton.Button1) = DialogResult.Yes Then

                    Dim updatePath As String = Application.StartupPath & "\update"
                    Dim FileURL As String
                    Dim Filepath As String

                    ' create the update folder if it does not exist
                    If Dir(updatePath, FileAttribute.Directory) = "" Then
                        MkDir(updatePath)
                    End If

                    ' Delete previously downloaded files - just incase 
                    Work = New utils
                    Work.DeleteFilesFolders(updatePath)

                    ' start downloading the setup package into the update folder
                    FileURL = "http://www.vendor.example/download.asp?File=ki-washer.msi"
                    Filepath = updatePath & "\Ki-Washer.msi"

                    objClient.DownloadFile(FileURL, Filepath)

                    ' start the setup package
                    Process.Start(Application.StartupPath & "\update\Ki-Washer.msi")

                    ' close the current version
                    Me.Close()
                End If
            Else
                MessageBox.Show("You are running the latest version", "Ki-Washer information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Error occured while checking for update. Please try again later", _
                            "Ki-Washer Error", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        Finally
            If Not objStream Is Nothing Then
                objStream.Close()
            End If
            objStream = Nothing
            objClient = Nothing
            Work = Nothing
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    #End Region

    Private Sub MnuHelpCheckUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuHelpCheckUpdate.Click
        CheckUpdate()
    End Sub
    Private Sub MenuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuHelpAbout.Click
        Dim fform As frmAbout
        fform = New frmAbout
        fform.ShowDialog()
        fform = Nothing
    End Sub
    Private Sub btnDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownload.Click
        Process.Start("http://www.vendor.example/ki-washer/plug-ins")
    End Sub
    Private Sub MenuHelpFaq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuHelpFaq.Click
        Dim helpFile As String
        helpFile = "file:\\" & Application.StartupPath
        helpFile = helpFile & "\help\faq.htm"
        Process.Start(helpFile)
    End Sub
End Class
