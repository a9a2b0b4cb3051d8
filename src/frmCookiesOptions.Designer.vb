Partial Class frmCookiesOptions
    Inherits frmBase

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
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
        Me.lvwAvailable = New System.Windows.Forms.ListView
        Me.AllCookies = New System.Windows.Forms.ColumnHeader
        Me.lvwSelected = New System.Windows.Forms.ListView
        Me.SelectedCookies = New System.Windows.Forms.ColumnHeader
        Me.btnSelect = New System.Windows.Forms.Button
        Me.btnRemove = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lvwAvailable
        '
        Me.lvwAvailable.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.AllCookies})
        Me.lvwAvailable.FullRowSelect = True
        Me.lvwAvailable.HideSelection = False
        Me.lvwAvailable.Location = New System.Drawing.Point(8, 8)
        Me.lvwAvailable.Name = "lvwAvailable"
        Me.lvwAvailable.Size = New System.Drawing.Size(267, 134)
        Me.lvwAvailable.TabIndex = 0
        Me.lvwAvailable.View = System.Windows.Forms.View.Details
        '
        'AllCookies
        '
        Me.AllCookies.Text = "All Cookies"
        '
        'btnSelect
        '
        Me.btnSelect.Location = New System.Drawing.Point(72, 148)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(65, 24)
        Me.btnSelect.TabIndex = 1
        Me.btnSelect.Text = "&Select"
        '
        'btnRemove
        '
        Me.btnRemove.Location = New System.Drawing.Point(145, 148)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(65, 24)
        Me.btnRemove.TabIndex = 2
        Me.btnRemove.Text = "&Remove"
        '
        'lvwSelected
        '
        Me.lvwSelected.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.SelectedCookies})
        Me.lvwSelected.FullRowSelect = True
        Me.lvwSelected.HideSelection = False
        Me.lvwSelected.Location = New System.Drawing.Point(8, 178)
        Me.lvwSelected.Name = "lvwSelected"
        Me.lvwSelected.Size = New System.Drawing.Size(267, 126)
        Me.lvwSelected.TabIndex = 3
        Me.lvwSelected.View = System.Windows.Forms.View.Details
        '
        'SelectedCookies
        '
        Me.SelectedCookies.Text = "Cookies to Keep"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(152, 312)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(59, 24)
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(216, 312)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(59, 24)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "&Cancel"
        '
        'frmCookiesOptions
        '
        Me.AcceptButton = Me.cmdOK
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnCancel, Me.cmdOK, Me.lvwSelected, Me.btnRemove, Me.btnSelect, Me.lvwAvailable})
        Me.MinimizeBox = False
        Me.Name = "frmCookiesOptions"
        Me.Text = "Keep Cookies"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SelectedCookies As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvwAvailable As System.Windows.Forms.ListView
    Friend WithEvents lvwSelected As System.Windows.Forms.ListView
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents AllCookies As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents btnRemove As System.Windows.Forms.Button

End Class
