Partial Class frmCustomDetails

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
    Friend WithEvents rbnRegistryEntries As System.Windows.Forms.RadioButton
    Friend WithEvents rbnFolders As System.Windows.Forms.RadioButton
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnCustomAdd As System.Windows.Forms.Button
    Friend WithEvents btnCustomDelete As System.Windows.Forms.Button
    Friend WithEvents colDetails As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnCustomEdit As System.Windows.Forms.Button
    Friend WithEvents lvwDetails As System.Windows.Forms.ListView
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lvwDetails = New System.Windows.Forms.ListView()
        Me.colDetails = New System.Windows.Forms.ColumnHeader()
        Me.btnCustomDelete = New System.Windows.Forms.Button()
        Me.btnCustomEdit = New System.Windows.Forms.Button()
        Me.btnCustomAdd = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.rbnFolders = New System.Windows.Forms.RadioButton()
        Me.rbnRegistryEntries = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'lvwDetails
        '
        Me.lvwDetails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lvwDetails.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colDetails})
        Me.lvwDetails.FullRowSelect = True
        Me.lvwDetails.GridLines = True
        Me.lvwDetails.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwDetails.HideSelection = False
        Me.lvwDetails.Location = New System.Drawing.Point(8, 34)
        Me.lvwDetails.MultiSelect = False
        Me.lvwDetails.Name = "lvwDetails"
        Me.lvwDetails.Size = New System.Drawing.Size(271, 262)
        Me.lvwDetails.TabIndex = 2
        Me.lvwDetails.View = System.Windows.Forms.View.Details
        '
        'colDetails
        '
        Me.colDetails.Text = ""
        '
        'btnCustomDelete
        '
        Me.btnCustomDelete.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)
        Me.btnCustomDelete.Enabled = False
        Me.btnCustomDelete.Location = New System.Drawing.Point(152, 304)
        Me.btnCustomDelete.Name = "btnCustomDelete"
        Me.btnCustomDelete.Size = New System.Drawing.Size(59, 24)
        Me.btnCustomDelete.TabIndex = 5
        Me.btnCustomDelete.Text = "&Delete"
        '
        'btnCustomEdit
        '
        Me.btnCustomEdit.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)
        Me.btnCustomEdit.Enabled = False
        Me.btnCustomEdit.Location = New System.Drawing.Point(88, 304)
        Me.btnCustomEdit.Name = "btnCustomEdit"
        Me.btnCustomEdit.Size = New System.Drawing.Size(59, 24)
        Me.btnCustomEdit.TabIndex = 4
        Me.btnCustomEdit.Text = "&Edit"
        '
        'btnCustomAdd
        '
        Me.btnCustomAdd.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)
        Me.btnCustomAdd.Location = New System.Drawing.Point(24, 304)
        Me.btnCustomAdd.Name = "btnCustomAdd"
        Me.btnCustomAdd.Size = New System.Drawing.Size(59, 24)
        Me.btnCustomAdd.TabIndex = 3
        Me.btnCustomAdd.Text = "&Add"
        '
        'btnClose
        '
        Me.btnClose.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(219, 304)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(59, 24)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "&Close"
        '
        'rbnFolders
        '
        Me.rbnFolders.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.rbnFolders.Checked = True
        Me.rbnFolders.Location = New System.Drawing.Point(49, 8)
        Me.rbnFolders.Name = "rbnFolders"
        Me.rbnFolders.Size = New System.Drawing.Size(89, 18)
        Me.rbnFolders.TabIndex = 0
        Me.rbnFolders.TabStop = True
        Me.rbnFolders.Text = "&Files/Folders"
        '
        'rbnRegistryEntries
        '
        Me.rbnRegistryEntries.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.rbnRegistryEntries.Location = New System.Drawing.Point(154, 8)
        Me.rbnRegistryEntries.Name = "rbnRegistryEntries"
        Me.rbnRegistryEntries.Size = New System.Drawing.Size(105, 19)
        Me.rbnRegistryEntries.TabIndex = 1
        Me.rbnRegistryEntries.Text = "&Registry Entries"
        '
        'frmCustomDetails
        '
        Me.AcceptButton = Me.btnCustomAdd
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(283, 342)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.rbnRegistryEntries, Me.rbnFolders, Me.btnClose, Me.btnCustomDelete, Me.btnCustomEdit, Me.btnCustomAdd, Me.lvwDetails})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "frmCustomDetails"
        Me.Text = "Ki-Washer Item Details"
        Me.ResumeLayout(False)

    End Sub

End Class
