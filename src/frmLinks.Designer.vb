<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLinks
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLinks))
        Me.tvwFolders = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.dgvLinks = New System.Windows.Forms.DataGridView()
        Me.colTrack = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colType = New System.Windows.Forms.DataGridViewImageColumn()
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colText = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colURL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.panButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnNewLink = New System.Windows.Forms.Button()
        Me.btnEditLink = New System.Windows.Forms.Button()
        Me.btnDeleteLink = New System.Windows.Forms.Button()
        Me.btnNewFolder = New System.Windows.Forms.Button()
        Me.btnRenameFolder = New System.Windows.Forms.Button()
        Me.btnDeleteFolder = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        CType(Me.dgvLinks, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'tvwFolders
        '
        Me.tvwFolders.Dock = System.Windows.Forms.DockStyle.Left
        Me.tvwFolders.HideSelection = False
        Me.tvwFolders.ImageIndex = 2
        Me.tvwFolders.ImageList = Me.ImageList1
        Me.tvwFolders.Location = New System.Drawing.Point(0, 0)
        Me.tvwFolders.Name = "tvwFolders"
        Me.tvwFolders.SelectedImageIndex = 2
        Me.tvwFolders.Size = New System.Drawing.Size(180, 360)
        Me.tvwFolders.TabIndex = 0
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Empty
        Me.ImageList1.Images.SetKeyName(0, "text_16.png")
        Me.ImageList1.Images.SetKeyName(1, "image_16.png")
        Me.ImageList1.Images.SetKeyName(2, "16-user.png")
        Me.ImageList1.Images.SetKeyName(3, "16-company.png")
        Me.ImageList1.Images.SetKeyName(4, "Browse_Search.png")
        Me.ImageList1.Images.SetKeyName(5, "Web_Globe.png")
        Me.ImageList1.Images.SetKeyName(6, "imageblank.png")
        Me.ImageList1.Images.SetKeyName(7, "imageblank.png")
        Me.ImageList1.Images.SetKeyName(8, "textx_16.png")
        Me.ImageList1.Images.SetKeyName(9, "imagex_16.png")
        '
        'dgvLinks
        '
        Me.dgvLinks.AllowUserToAddRows = False
        Me.dgvLinks.AllowUserToDeleteRows = False
        Me.dgvLinks.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colTrack, Me.colType, Me.colName, Me.colText, Me.colURL})
        Me.dgvLinks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvLinks.Location = New System.Drawing.Point(180, 0)
        Me.dgvLinks.MultiSelect = False
        Me.dgvLinks.Name = "dgvLinks"
        Me.dgvLinks.RowHeadersVisible = False
        Me.dgvLinks.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvLinks.Size = New System.Drawing.Size(540, 360)
        Me.dgvLinks.TabIndex = 1
        '
        'colTrack
        '
        Me.colTrack.DataPropertyName = "TrackLink"
        Me.colTrack.HeaderText = "Track"
        Me.colTrack.Name = "colTrack"
        Me.colTrack.Width = 45
        '
        'colType
        '
        Me.colType.DataPropertyName = "LinkTypeImg"
        Me.colType.HeaderText = ""
        Me.colType.Name = "colType"
        Me.colType.ReadOnly = True
        Me.colType.Width = 25
        '
        'colName
        '
        Me.colName.DataPropertyName = "LinkName"
        Me.colName.HeaderText = "Name"
        Me.colName.Name = "colName"
        Me.colName.ReadOnly = True
        Me.colName.Width = 130
        '
        'colText
        '
        Me.colText.DataPropertyName = "LinkText"
        Me.colText.HeaderText = "Text to display"
        Me.colText.Name = "colText"
        Me.colText.ReadOnly = True
        Me.colText.Width = 130
        '
        'colURL
        '
        Me.colURL.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colURL.DataPropertyName = "LinkURL"
        Me.colURL.HeaderText = "Address"
        Me.colURL.Name = "colURL"
        Me.colURL.ReadOnly = True
        '
        'panButtons
        '
        Me.panButtons.Controls.Add(Me.btnNewLink)
        Me.panButtons.Controls.Add(Me.btnEditLink)
        Me.panButtons.Controls.Add(Me.btnDeleteLink)
        Me.panButtons.Controls.Add(Me.btnNewFolder)
        Me.panButtons.Controls.Add(Me.btnRenameFolder)
        Me.panButtons.Controls.Add(Me.btnDeleteFolder)
        Me.panButtons.Controls.Add(Me.btnSave)
        Me.panButtons.Controls.Add(Me.btnClose)
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panButtons.Location = New System.Drawing.Point(0, 360)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(720, 32)
        Me.panButtons.TabIndex = 2
        '
        'btnNewLink
        '
        Me.btnNewLink.Name = "btnNewLink"
        Me.btnNewLink.Size = New System.Drawing.Size(83, 25)
        Me.btnNewLink.TabIndex = 0
        Me.btnNewLink.Text = "New Link"
        Me.btnNewLink.UseVisualStyleBackColor = True
        '
        'btnEditLink
        '
        Me.btnEditLink.Name = "btnEditLink"
        Me.btnEditLink.Size = New System.Drawing.Size(83, 25)
        Me.btnEditLink.TabIndex = 1
        Me.btnEditLink.Text = "Edit Link"
        Me.btnEditLink.UseVisualStyleBackColor = True
        '
        'btnDeleteLink
        '
        Me.btnDeleteLink.Name = "btnDeleteLink"
        Me.btnDeleteLink.Size = New System.Drawing.Size(83, 25)
        Me.btnDeleteLink.TabIndex = 2
        Me.btnDeleteLink.Text = "Delete Link"
        Me.btnDeleteLink.UseVisualStyleBackColor = True
        '
        'btnNewFolder
        '
        Me.btnNewFolder.Name = "btnNewFolder"
        Me.btnNewFolder.Size = New System.Drawing.Size(83, 25)
        Me.btnNewFolder.TabIndex = 3
        Me.btnNewFolder.Text = "New Folder"
        Me.btnNewFolder.UseVisualStyleBackColor = True
        '
        'btnRenameFolder
        '
        Me.btnRenameFolder.Name = "btnRenameFolder"
        Me.btnRenameFolder.Size = New System.Drawing.Size(95, 25)
        Me.btnRenameFolder.TabIndex = 4
        Me.btnRenameFolder.Text = "Rename Folder"
        Me.btnRenameFolder.UseVisualStyleBackColor = True
        '
        'btnDeleteFolder
        '
        Me.btnDeleteFolder.Name = "btnDeleteFolder"
        Me.btnDeleteFolder.Size = New System.Drawing.Size(90, 25)
        Me.btnDeleteFolder.TabIndex = 5
        Me.btnDeleteFolder.Text = "Delete Folder"
        Me.btnDeleteFolder.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 25)
        Me.btnSave.TabIndex = 6
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 25)
        Me.btnClose.TabIndex = 7
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmLinks
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(720, 392)
        Me.Controls.Add(Me.dgvLinks)
        Me.Controls.Add(Me.tvwFolders)
        Me.Controls.Add(Me.panButtons)
        Me.Name = "frmLinks"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Link Manager"
        CType(Me.dgvLinks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tvwFolders As System.Windows.Forms.TreeView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents dgvLinks As System.Windows.Forms.DataGridView
    Friend WithEvents colTrack As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colType As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colText As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colURL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents panButtons As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnNewLink As System.Windows.Forms.Button
    Friend WithEvents btnEditLink As System.Windows.Forms.Button
    Friend WithEvents btnDeleteLink As System.Windows.Forms.Button
    Friend WithEvents btnNewFolder As System.Windows.Forms.Button
    Friend WithEvents btnRenameFolder As System.Windows.Forms.Button
    Friend WithEvents btnDeleteFolder As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
