Partial Class frmMain
    Inherits frmBase
    Friend WithEvents tbcMain As System.Windows.Forms.TabControl
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents tbpBasic As System.Windows.Forms.TabPage
    Friend WithEvents colName As System.Windows.Forms.ColumnHeader
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents btnRun As System.Windows.Forms.Button
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuHelpFaq As System.Windows.Forms.MenuItem
    Friend WithEvents lvwCustom As System.Windows.Forms.ListView
    Friend WithEvents MnuHelpCheckUpdate As System.Windows.Forms.MenuItem
    Friend WithEvents MenuHelpAbout As System.Windows.Forms.MenuItem
    Friend WithEvents btnDownload As System.Windows.Forms.Button
    Friend WithEvents btnCustomEdit As System.Windows.Forms.Button
    Friend WithEvents tbpCustom As System.Windows.Forms.TabPage
    Friend WithEvents btnCustomAdd As System.Windows.Forms.Button
    Friend WithEvents btnCustomDelete As System.Windows.Forms.Button
    Friend WithEvents chkWashOnStartup As System.Windows.Forms.CheckBox
    Friend WithEvents chkIECookies As System.Windows.Forms.CheckBox
    Friend WithEvents chkTemporaryFiles As System.Windows.Forms.CheckBox
    Friend WithEvents btnKeep As System.Windows.Forms.Button
    Friend WithEvents chkRunHistory As System.Windows.Forms.CheckBox
    Friend WithEvents chkDocumentHistory As System.Windows.Forms.CheckBox
    Friend WithEvents chkRecycleBin As System.Windows.Forms.CheckBox
    Friend WithEvents chkIETempFiles As System.Windows.Forms.CheckBox
    Friend WithEvents chkIEAutoComplete As System.Windows.Forms.CheckBox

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
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.tbcMain = New System.Windows.Forms.TabControl()
        Me.tbpBasic = New System.Windows.Forms.TabPage()
        Me.btnKeep = New System.Windows.Forms.Button()
        Me.chkIEAutoComplete = New System.Windows.Forms.CheckBox()
        Me.chkIETempFiles = New System.Windows.Forms.CheckBox()
        Me.chkTemporaryFiles = New System.Windows.Forms.CheckBox()
        Me.chkRunHistory = New System.Windows.Forms.CheckBox()
        Me.chkRecycleBin = New System.Windows.Forms.CheckBox()
        Me.chkIECookies = New System.Windows.Forms.CheckBox()
        Me.chkDocumentHistory = New System.Windows.Forms.CheckBox()
        Me.tbpCustom = New System.Windows.Forms.TabPage()
        Me.btnDownload = New System.Windows.Forms.Button()
        Me.lvwCustom = New System.Windows.Forms.ListView()
        Me.colName = New System.Windows.Forms.ColumnHeader()
        Me.btnCustomDelete = New System.Windows.Forms.Button()
        Me.btnCustomEdit = New System.Windows.Forms.Button()
        Me.btnCustomAdd = New System.Windows.Forms.Button()
        Me.btnRun = New System.Windows.Forms.Button()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.chkWashOnStartup = New System.Windows.Forms.CheckBox()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.mnuFile = New System.Windows.Forms.MenuItem()
        Me.mnuExit = New System.Windows.Forms.MenuItem()
        Me.MenuHelp = New System.Windows.Forms.MenuItem()
        Me.MenuHelpFaq = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.MnuHelpCheckUpdate = New System.Windows.Forms.MenuItem()
        Me.MenuItem7 = New System.Windows.Forms.MenuItem()
        Me.MenuHelpAbout = New System.Windows.Forms.MenuItem()
        Me.tbcMain.SuspendLayout()
        Me.tbpBasic.SuspendLayout()
        Me.tbpCustom.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbcMain
        '
        Me.tbcMain.Controls.AddRange(New System.Windows.Forms.Control() {Me.tbpBasic, Me.tbpCustom})
        Me.tbcMain.Location = New System.Drawing.Point(9, 8)
        Me.tbcMain.Name = "tbcMain"
        Me.tbcMain.SelectedIndex = 0
        Me.tbcMain.Size = New System.Drawing.Size(265, 243)
        Me.tbcMain.TabIndex = 0
        '
        'tbpBasic
        '
        Me.tbpBasic.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnKeep, Me.chkIEAutoComplete, Me.chkIETempFiles, Me.chkTemporaryFiles, Me.chkRunHistory, Me.chkRecycleBin, Me.chkIECookies, Me.chkDocumentHistory})
        Me.tbpBasic.Location = New System.Drawing.Point(4, 22)
        Me.tbpBasic.Name = "tbpBasic"
        Me.tbpBasic.Size = New System.Drawing.Size(257, 217)
        Me.tbpBasic.TabIndex = 0
        Me.tbpBasic.Text = "Basic"
        '
        'btnKeep
        '
        Me.btnKeep.Enabled = False
        Me.btnKeep.Location = New System.Drawing.Point(160, 32)
        Me.btnKeep.Name = "btnKeep"
        Me.btnKeep.Size = New System.Drawing.Size(42, 25)
        Me.btnKeep.TabIndex = 2
        Me.btnKeep.Text = "&Keep"
        '
        'chkIEAutoComplete
        '
        Me.chkIEAutoComplete.Location = New System.Drawing.Point(16, 91)
        Me.chkIEAutoComplete.Name = "chkIEAutoComplete"
        Me.chkIEAutoComplete.Size = New System.Drawing.Size(186, 18)
        Me.chkIEAutoComplete.TabIndex = 3
        Me.chkIEAutoComplete.Text = "Internet Explorer &Auto Complete"
        '
        'chkIETempFiles
        '
        Me.chkIETempFiles.Location = New System.Drawing.Point(16, 65)
        Me.chkIETempFiles.Name = "chkIETempFiles"
        Me.chkIETempFiles.Size = New System.Drawing.Size(236, 18)
        Me.chkIETempFiles.TabIndex = 3
        Me.chkIETempFiles.Text = "Internet Explorer &Temporary Internet Files"
        '
        'chkTemporaryFiles
        '
        Me.chkTemporaryFiles.Location = New System.Drawing.Point(16, 184)
        Me.chkTemporaryFiles.Name = "chkTemporaryFiles"
        Me.chkTemporaryFiles.Size = New System.Drawing.Size(162, 23)
        Me.chkTemporaryFiles.TabIndex = 8
        Me.chkTemporaryFiles.Text = "Windows T&emp Files"
        '
        'chkRunHistory
        '
        Me.chkRunHistory.Location = New System.Drawing.Point(16, 150)
        Me.chkRunHistory.Name = "chkRunHistory"
        Me.chkRunHistory.Size = New System.Drawing.Size(168, 26)
        Me.chkRunHistory.TabIndex = 7
        Me.chkRunHistory.Text = "Windows R&un History"
        '
        'chkRecycleBin
        '
        Me.chkRecycleBin.Location = New System.Drawing.Point(16, 117)
        Me.chkRecycleBin.Name = "chkRecycleBin"
        Me.chkRecycleBin.Size = New System.Drawing.Size(118, 25)
        Me.chkRecycleBin.TabIndex = 5
        Me.chkRecycleBin.Text = "Recycle &Bin"
        '
        'chkIECookies
        '
        Me.chkIECookies.Location = New System.Drawing.Point(16, 35)
        Me.chkIECookies.Name = "chkIECookies"
        Me.chkIECookies.Size = New System.Drawing.Size(158, 22)
        Me.chkIECookies.TabIndex = 1
        Me.chkIECookies.Text = "Internet Explorer Coo&kies"
        '
        'chkDocumentHistory
        '
        Me.chkDocumentHistory.Location = New System.Drawing.Point(16, 8)
        Me.chkDocumentHistory.Name = "chkDocumentHistory"
        Me.chkDocumentHistory.Size = New System.Drawing.Size(116, 19)
        Me.chkDocumentHistory.TabIndex = 0
        Me.chkDocumentHistory.Text = "&Document History"
        '
        'tbpCustom
        '
        Me.tbpCustom.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnDownload, Me.lvwCustom, Me.btnCustomDelete, Me.btnCustomEdit, Me.btnCustomAdd})
        Me.tbpCustom.Location = New System.Drawing.Point(4, 22)
        Me.tbpCustom.Name = "tbpCustom"
        Me.tbpCustom.Size = New System.Drawing.Size(257, 217)
        Me.tbpCustom.TabIndex = 1
        Me.tbpCustom.Text = "Custom"
        '
        'btnDownload
        '
        Me.btnDownload.Location = New System.Drawing.Point(68, 184)
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.Size = New System.Drawing.Size(64, 24)
        Me.btnDownload.TabIndex = 2
        Me.btnDownload.Text = "&Download"
        '
        'lvwCustom
        '
        Me.lvwCustom.CheckBoxes = True
        Me.lvwCustom.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colName})
        Me.lvwCustom.FullRowSelect = True
        Me.lvwCustom.GridLines = True
        Me.lvwCustom.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwCustom.HideSelection = False
        Me.lvwCustom.Location = New System.Drawing.Point(9, 9)
        Me.lvwCustom.MultiSelect = False
        Me.lvwCustom.Name = "lvwCustom"
        Me.lvwCustom.Size = New System.Drawing.Size(241, 168)
        Me.lvwCustom.TabIndex = 0
        Me.lvwCustom.View = System.Windows.Forms.View.Details
        '
        'colName
        '
        Me.colName.Text = ""
        '
        'btnCustomDelete
        '
        Me.btnCustomDelete.Enabled = False
        Me.btnCustomDelete.Location = New System.Drawing.Point(195, 184)
        Me.btnCustomDelete.Name = "btnCustomDelete"
        Me.btnCustomDelete.Size = New System.Drawing.Size(57, 24)
        Me.btnCustomDelete.TabIndex = 4
        Me.btnCustomDelete.Text = "&Delete"
        '
        'btnCustomEdit
        '
        Me.btnCustomEdit.Enabled = False
        Me.btnCustomEdit.Location = New System.Drawing.Point(135, 184)
        Me.btnCustomEdit.Name = "btnCustomEdit"
        Me.btnCustomEdit.Size = New System.Drawing.Size(57, 24)
        Me.btnCustomEdit.TabIndex = 3
        Me.btnCustomEdit.Text = "&Edit"
        '
        'btnCustomAdd
        '
        Me.btnCustomAdd.Location = New System.Drawing.Point(8, 184)
        Me.btnCustomAdd.Name = "btnCustomAdd"
        Me.btnCustomAdd.Size = New System.Drawing.Size(57, 24)
        Me.btnCustomAdd.TabIndex = 1
        Me.btnCustomAdd.Text = "&Create"
        '
        'btnRun
        '
        Me.btnRun.Location = New System.Drawing.Point(88, 288)
        Me.btnRun.Name = "btnRun"
        Me.btnRun.Size = New System.Drawing.Size(59, 24)
        Me.btnRun.TabIndex = 2
        Me.btnRun.Text = "&Run"
        '
        'btnApply
        '
        Me.btnApply.Enabled = False
        Me.btnApply.Location = New System.Drawing.Point(152, 288)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(59, 24)
        Me.btnApply.TabIndex = 3
        Me.btnApply.Text = "&Apply"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(216, 288)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(59, 24)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "&Close"
        '
        'chkWashOnStartup
        '
        Me.chkWashOnStartup.Location = New System.Drawing.Point(9, 258)
        Me.chkWashOnStartup.Name = "chkWashOnStartup"
        Me.chkWashOnStartup.Size = New System.Drawing.Size(215, 17)
        Me.chkWashOnStartup.TabIndex = 1
        Me.chkWashOnStartup.Text = "Wash on Windows Startup"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.MenuHelp})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuExit})
        Me.mnuFile.Text = "&File"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 0
        Me.mnuExit.Text = "E&xit"
        '
        'MenuHelp
        '
        Me.MenuHelp.Index = 1
        Me.MenuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuHelpFaq, Me.MenuItem5, Me.MnuHelpCheckUpdate, Me.MenuItem7, Me.MenuHelpAbout})
        Me.MenuHelp.Text = "&Help"
        '
        'MenuHelpFaq
        '
        Me.MenuHelpFaq.Index = 0
        Me.MenuHelpFaq.Text = "&FAQ"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 1
        Me.MenuItem5.Text = "-"
        '
        'MnuHelpCheckUpdate
        '
        Me.MnuHelpCheckUpdate.Index = 2
        Me.MnuHelpCheckUpdate.Text = "&Check for updates"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 3
        Me.MenuItem7.Text = "-"
        '
        'MenuHelpAbout
        '
        Me.MenuHelpAbout.Index = 4
        Me.MenuHelpAbout.Text = "&About"
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(283, 321)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkWashOnStartup, Me.btnCancel, Me.btnApply, Me.btnRun, Me.tbcMain})
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmMain"
        Me.Text = "Ki-Washer"
        Me.tbcMain.ResumeLayout(False)
        Me.tbpBasic.ResumeLayout(False)
        Me.tbpCustom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
