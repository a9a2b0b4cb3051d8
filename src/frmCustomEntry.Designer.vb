Partial Class frmCustomEntry

    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents rbnFolder As System.Windows.Forms.RadioButton
    Friend WithEvents rbnRegistry As System.Windows.Forms.RadioButton
    Friend WithEvents grpRegistryHive As System.Windows.Forms.GroupBox
    Friend WithEvents lblValue As System.Windows.Forms.Label
    Friend WithEvents ErrProvider As System.Windows.Forms.ErrorProvider

    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents grpType As System.Windows.Forms.GroupBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents rbnClassesRoot As System.Windows.Forms.RadioButton
    Friend WithEvents rbnCurrentConfig As System.Windows.Forms.RadioButton
    Friend WithEvents rbnCurrentUser As System.Windows.Forms.RadioButton
    Friend WithEvents rbnLocalMachine As System.Windows.Forms.RadioButton
    Friend WithEvents rbnUsers As System.Windows.Forms.RadioButton

#Region "Windows Form Designer generated code"
    Private components As System.ComponentModel.IContainer

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If

        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.grpType = New System.Windows.Forms.GroupBox()
        Me.rbnRegistry = New System.Windows.Forms.RadioButton()
        Me.rbnFolder = New System.Windows.Forms.RadioButton()
        Me.grpRegistryHive = New System.Windows.Forms.GroupBox()
        Me.rbnCurrentConfig = New System.Windows.Forms.RadioButton()
        Me.rbnUsers = New System.Windows.Forms.RadioButton()
        Me.rbnLocalMachine = New System.Windows.Forms.RadioButton()
        Me.rbnCurrentUser = New System.Windows.Forms.RadioButton()
        Me.rbnClassesRoot = New System.Windows.Forms.RadioButton()
        Me.txtValue = New System.Windows.Forms.TextBox()
        Me.lblValue = New System.Windows.Forms.Label()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ErrProvider = New System.Windows.Forms.ErrorProvider()
        Me.grpType.SuspendLayout()
        Me.grpRegistryHive.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(9, 18)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(34, 17)
        Me.lblName.TabIndex = 0
        Me.lblName.Text = "&Name"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(56, 16)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(218, 20)
        Me.txtName.TabIndex = 1
        Me.txtName.Text = ""
        '
        'grpType
        '
        Me.grpType.Controls.AddRange(New System.Windows.Forms.Control() {Me.rbnRegistry, Me.rbnFolder})
        Me.grpType.Location = New System.Drawing.Point(8, 48)
        Me.grpType.Name = "grpType"
        Me.grpType.Size = New System.Drawing.Size(270, 43)
        Me.grpType.TabIndex = 2
        Me.grpType.TabStop = False
        Me.grpType.Text = "Type"
        '
        'rbnRegistry
        '
        Me.rbnRegistry.Location = New System.Drawing.Point(128, 16)
        Me.rbnRegistry.Name = "rbnRegistry"
        Me.rbnRegistry.Size = New System.Drawing.Size(117, 20)
        Me.rbnRegistry.TabIndex = 1
        Me.rbnRegistry.Text = "&Registry Value"
        '
        'rbnFolder
        '
        Me.rbnFolder.Checked = True
        Me.rbnFolder.Location = New System.Drawing.Point(40, 16)
        Me.rbnFolder.Name = "rbnFolder"
        Me.rbnFolder.Size = New System.Drawing.Size(80, 20)
        Me.rbnFolder.TabIndex = 0
        Me.rbnFolder.TabStop = True
        Me.rbnFolder.Text = "&File/Folder"
        '
        'grpRegistryHive
        '
        Me.grpRegistryHive.Controls.AddRange(New System.Windows.Forms.Control() {Me.rbnCurrentConfig, Me.rbnUsers, Me.rbnLocalMachine, Me.rbnCurrentUser, Me.rbnClassesRoot})
        Me.grpRegistryHive.Enabled = False
        Me.grpRegistryHive.Location = New System.Drawing.Point(8, 104)
        Me.grpRegistryHive.Name = "grpRegistryHive"
        Me.grpRegistryHive.Size = New System.Drawing.Size(269, 145)
        Me.grpRegistryHive.TabIndex = 3
        Me.grpRegistryHive.TabStop = False
        Me.grpRegistryHive.Text = "Registry Hive"
        '
        'rbnCurrentConfig
        '
        Me.rbnCurrentConfig.Location = New System.Drawing.Point(8, 112)
        Me.rbnCurrentConfig.Name = "rbnCurrentConfig"
        Me.rbnCurrentConfig.Size = New System.Drawing.Size(169, 18)
        Me.rbnCurrentConfig.TabIndex = 4
        Me.rbnCurrentConfig.Text = "HKEY_CURRENT_CONFIG"
        '
        'rbnUsers
        '
        Me.rbnUsers.Location = New System.Drawing.Point(8, 88)
        Me.rbnUsers.Name = "rbnUsers"
        Me.rbnUsers.Size = New System.Drawing.Size(163, 18)
        Me.rbnUsers.TabIndex = 3
        Me.rbnUsers.Text = "HKEY_USERS"
        '
        'rbnLocalMachine
        '
        Me.rbnLocalMachine.Location = New System.Drawing.Point(8, 64)
        Me.rbnLocalMachine.Name = "rbnLocalMachine"
        Me.rbnLocalMachine.Size = New System.Drawing.Size(162, 17)
        Me.rbnLocalMachine.TabIndex = 2
        Me.rbnLocalMachine.Text = "HKEY_LOCAL_MACHINE"
        '
        'rbnCurrentUser
        '
        Me.rbnCurrentUser.Location = New System.Drawing.Point(8, 40)
        Me.rbnCurrentUser.Name = "rbnCurrentUser"
        Me.rbnCurrentUser.Size = New System.Drawing.Size(159, 18)
        Me.rbnCurrentUser.TabIndex = 1
        Me.rbnCurrentUser.Text = "HKEY_CURRENT_USER"
        '
        'rbnClassesRoot
        '
        Me.rbnClassesRoot.Checked = True
        Me.rbnClassesRoot.Location = New System.Drawing.Point(8, 19)
        Me.rbnClassesRoot.Name = "rbnClassesRoot"
        Me.rbnClassesRoot.Size = New System.Drawing.Size(151, 17)
        Me.rbnClassesRoot.TabIndex = 0
        Me.rbnClassesRoot.TabStop = True
        Me.rbnClassesRoot.Text = "HKEY_CLASSES_ROOT"
        '
        'txtValue
        '
        Me.txtValue.Location = New System.Drawing.Point(55, 262)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(164, 20)
        Me.txtValue.TabIndex = 5
        Me.txtValue.Text = ""
        '
        'lblValue
        '
        Me.lblValue.Location = New System.Drawing.Point(8, 264)
        Me.lblValue.Name = "lblValue"
        Me.lblValue.Size = New System.Drawing.Size(39, 16)
        Me.lblValue.TabIndex = 4
        Me.lblValue.Text = "&Value"
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(224, 261)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(53, 22)
        Me.btnBrowse.TabIndex = 6
        Me.btnBrowse.Text = "&Browse"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(151, 304)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(56, 25)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(220, 304)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(56, 25)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "&Cancel"
        '
        'ErrProvider
        '
        Me.ErrProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.ErrProvider.DataMember = Nothing
        '
        'frmCustomEntry
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(283, 342)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnCancel, Me.btnOK, Me.btnBrowse, Me.lblValue, Me.txtValue, Me.grpRegistryHive, Me.grpType, Me.txtName, Me.lblName})
        Me.Name = "frmCustomEntry"
        Me.Text = "Melberen-Washer Custom Entry"
        Me.grpType.ResumeLayout(False)
        Me.grpRegistryHive.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
