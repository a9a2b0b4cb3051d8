Partial Class frmAppRun
    Inherits frmBase

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAppRun))
        Me.washCurrent = New System.Windows.Forms.ErrorProvider
        Me.tmrDisplay = New System.Windows.Forms.Timer(Me.components)
        Me.grpRunStatus = New System.Windows.Forms.GroupBox
        Me.lblCustomItems = New System.Windows.Forms.Label
        Me.lblTempFiles = New System.Windows.Forms.Label
        Me.lblRunHistory = New System.Windows.Forms.Label
        Me.lblRecycleBin = New System.Windows.Forms.Label
        Me.lblIEAutoComplete = New System.Windows.Forms.Label
        Me.lblIETempFiles = New System.Windows.Forms.Label
        Me.lblIECookies = New System.Windows.Forms.Label
        Me.lblDocumentHistory = New System.Windows.Forms.Label
        Me.grpDetails = New System.Windows.Forms.GroupBox
        Me.lblDisplay = New System.Windows.Forms.Label
        Me.washSuccess = New System.Windows.Forms.ErrorProvider
        Me.washError = New System.Windows.Forms.ErrorProvider
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnViewErrorLog = New System.Windows.Forms.Button
        Me.grpRunStatus.SuspendLayout()
        Me.grpDetails.SuspendLayout()
        Me.SuspendLayout()
        '
        'washCurrent
        '
        Me.washCurrent.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.washCurrent.Icon = CType(resources.GetObject("washCurrent.Icon"), System.Drawing.Icon)
        '
        'tmrDisplay
        '
        Me.tmrDisplay.Enabled = True
        Me.tmrDisplay.Interval = 250
        '
        'grpRunStatus
        '
        Me.grpRunStatus.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblCustomItems, Me.lblTempFiles, Me.lblRunHistory, Me.lblRecycleBin, Me.lblIEAutoComplete, Me.lblIETempFiles, Me.lblIECookies, Me.lblDocumentHistory})
        Me.grpRunStatus.Location = New System.Drawing.Point(7, 6)
        Me.grpRunStatus.Name = "grpRunStatus"
        Me.grpRunStatus.Size = New System.Drawing.Size(267, 230)
        Me.grpRunStatus.TabIndex = 10
        Me.grpRunStatus.TabStop = False
        Me.grpRunStatus.Text = "Run Status"
        '
        'lblCustomItems
        '
        Me.lblCustomItems.Location = New System.Drawing.Point(22, 199)
        Me.lblCustomItems.Name = "lblCustomItems"
        Me.lblCustomItems.Size = New System.Drawing.Size(234, 17)
        Me.lblCustomItems.TabIndex = 14
        Me.lblCustomItems.Text = "Custom Items"
        '
        'lblTempFiles
        '
        Me.lblTempFiles.Location = New System.Drawing.Point(22, 173)
        Me.lblTempFiles.Name = "lblTempFiles"
        Me.lblTempFiles.Size = New System.Drawing.Size(234, 17)
        Me.lblTempFiles.TabIndex = 13
        Me.lblTempFiles.Text = "Windows Temp  Files"
        '
        'lblRunHistory
        '
        Me.lblRunHistory.Location = New System.Drawing.Point(22, 147)
        Me.lblRunHistory.Name = "lblRunHistory"
        Me.lblRunHistory.Size = New System.Drawing.Size(234, 17)
        Me.lblRunHistory.TabIndex = 12
        Me.lblRunHistory.Text = "Windows Run History"
        '
        'lblRecycleBin
        '
        Me.lblRecycleBin.Location = New System.Drawing.Point(22, 121)
        Me.lblRecycleBin.Name = "lblRecycleBin"
        Me.lblRecycleBin.Size = New System.Drawing.Size(234, 17)
        Me.lblRecycleBin.TabIndex = 11
        Me.lblRecycleBin.Text = "Recycle Bin"
        '
        'lblIEAutoComplete
        '
        Me.lblIEAutoComplete.Location = New System.Drawing.Point(22, 95)
        Me.lblIEAutoComplete.Name = "lblIEAutoComplete"
        Me.lblIEAutoComplete.Size = New System.Drawing.Size(234, 17)
        Me.lblIEAutoComplete.TabIndex = 5
        Me.lblIEAutoComplete.Text = "Internet Explorer Auto Complete"
        '
        'lblIETempFiles
        '
        Me.lblIETempFiles.Location = New System.Drawing.Point(22, 69)
        Me.lblIETempFiles.Name = "lblIETempFiles"
        Me.lblIETempFiles.Size = New System.Drawing.Size(234, 17)
        Me.lblIETempFiles.TabIndex = 4
        Me.lblIETempFiles.Text = "Internet Explorer Temporary Internet Files"
        '
        'lblIECookies
        '
        Me.lblIECookies.Location = New System.Drawing.Point(22, 43)
        Me.lblIECookies.Name = "lblIECookies"
        Me.lblIECookies.Size = New System.Drawing.Size(234, 17)
        Me.lblIECookies.TabIndex = 2
        Me.lblIECookies.Text = "Internet Explorer Cookies"
        '
        'lblDocumentHistory
        '
        Me.lblDocumentHistory.Location = New System.Drawing.Point(22, 17)
        Me.lblDocumentHistory.Name = "lblDocumentHistory"
        Me.lblDocumentHistory.Size = New System.Drawing.Size(234, 17)
        Me.lblDocumentHistory.TabIndex = 1
        Me.lblDocumentHistory.Text = "Document History"
        '
        'grpDetails
        '
        Me.grpDetails.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblDisplay})
        Me.grpDetails.Location = New System.Drawing.Point(8, 240)
        Me.grpDetails.Name = "grpDetails"
        Me.grpDetails.Size = New System.Drawing.Size(267, 66)
        Me.grpDetails.TabIndex = 11
        Me.grpDetails.TabStop = False
        Me.grpDetails.Text = "Wash Details"
        '
        'lblDisplay
        '
        Me.lblDisplay.Location = New System.Drawing.Point(10, 18)
        Me.lblDisplay.Name = "lblDisplay"
        Me.lblDisplay.Size = New System.Drawing.Size(245, 37)
        Me.lblDisplay.TabIndex = 16
        '
        'washSuccess
        '
        Me.washSuccess.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.washSuccess.DataMember = Nothing
        Me.washSuccess.Icon = CType(resources.GetObject("washSuccess.Icon"), System.Drawing.Icon)
        '
        'washError
        '
        Me.washError.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.washError.DataMember = Nothing
        Me.washError.Icon = CType(resources.GetObject("washError.Icon"), System.Drawing.Icon)
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(216, 312)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(59, 23)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "&Close"
        '
        'btnViewErrorLog
        '
        Me.btnViewErrorLog.Enabled = False
        Me.btnViewErrorLog.Location = New System.Drawing.Point(120, 312)
        Me.btnViewErrorLog.Name = "btnViewErrorLog"
        Me.btnViewErrorLog.Size = New System.Drawing.Size(89, 23)
        Me.btnViewErrorLog.TabIndex = 0
        Me.btnViewErrorLog.Text = "&View Error Log"
        '
        'frmAppRun
        '
        Me.AcceptButton = Me.btnClose
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(285, 344)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnViewErrorLog, Me.btnClose, Me.grpDetails, Me.grpRunStatus})
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "frmAppRun"
        Me.Text = "Ki-Washer "
        Me.TopMost = True
        Me.grpRunStatus.ResumeLayout(False)
        Me.grpDetails.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tmrDisplay As System.Windows.Forms.Timer
    Friend WithEvents grpRunStatus As System.Windows.Forms.GroupBox
    Friend WithEvents lblDocumentHistory As System.Windows.Forms.Label
    Friend WithEvents lblIECookies As System.Windows.Forms.Label
    Friend WithEvents lblIEAutoComplete As System.Windows.Forms.Label
    Friend WithEvents lblIETempFiles As System.Windows.Forms.Label
    Friend WithEvents lblCustomItems As System.Windows.Forms.Label
    Friend WithEvents lblTempFiles As System.Windows.Forms.Label
    Friend WithEvents lblRunHistory As System.Windows.Forms.Label
    Friend WithEvents lblRecycleBin As System.Windows.Forms.Label
    Friend WithEvents btnViewErrorLog As System.Windows.Forms.Button
    Friend WithEvents grpDetails As System.Windows.Forms.GroupBox
    Friend WithEvents lblDisplay As System.Windows.Forms.Label
    Friend WithEvents washCurrent As System.Windows.Forms.ErrorProvider
    Friend WithEvents washSuccess As System.Windows.Forms.ErrorProvider
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents washError As System.Windows.Forms.ErrorProvider
End Class
