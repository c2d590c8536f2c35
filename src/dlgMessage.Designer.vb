<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgMessage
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
        Me.labMsgStyle = New System.Windows.Forms.Label
        Me.labCriticalLevel = New System.Windows.Forms.Label
        Me.rtbMessage = New System.Windows.Forms.RichTextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancelSend = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'labMsgStyle
        '
        Me.labMsgStyle.AutoSize = True
        Me.labMsgStyle.ForeColor = System.Drawing.SystemColors.GrayText
        Me.labMsgStyle.Location = New System.Drawing.Point(12, 9)
        Me.labMsgStyle.Name = "labMsgStyle"
        Me.labMsgStyle.Size = New System.Drawing.Size(13, 13)
        Me.labMsgStyle.TabIndex = 0
        Me.labMsgStyle.Text = "0"
        '
        'labCriticalLevel
        '
        Me.labCriticalLevel.AutoSize = True
        Me.labCriticalLevel.ForeColor = System.Drawing.SystemColors.GrayText
        Me.labCriticalLevel.Location = New System.Drawing.Point(60, 9)
        Me.labCriticalLevel.Name = "labCriticalLevel"
        Me.labCriticalLevel.Size = New System.Drawing.Size(13, 13)
        Me.labCriticalLevel.TabIndex = 1
        Me.labCriticalLevel.Text = "0"
        '
        'rtbMessage
        '
        Me.rtbMessage.BackColor = System.Drawing.SystemColors.Window
        Me.rtbMessage.Location = New System.Drawing.Point(12, 30)
        Me.rtbMessage.Name = "rtbMessage"
        Me.rtbMessage.ReadOnly = True
        Me.rtbMessage.Size = New System.Drawing.Size(360, 120)
        Me.rtbMessage.TabIndex = 2
        Me.rtbMessage.TabStop = False
        Me.rtbMessage.Text = ""
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(196, 162)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(85, 23)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancelSend
        '
        Me.btnCancelSend.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.btnCancelSend.Location = New System.Drawing.Point(287, 162)
        Me.btnCancelSend.Name = "btnCancelSend"
        Me.btnCancelSend.Size = New System.Drawing.Size(85, 23)
        Me.btnCancelSend.TabIndex = 4
        Me.btnCancelSend.Text = "Cancel Send"
        Me.btnCancelSend.UseVisualStyleBackColor = True
        '
        'dlgMessage
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 197)
        Me.Controls.Add(Me.btnCancelSend)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.rtbMessage)
        Me.Controls.Add(Me.labCriticalLevel)
        Me.Controls.Add(Me.labMsgStyle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgMessage"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Ralsarex"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents labMsgStyle As System.Windows.Forms.Label
    Friend WithEvents labCriticalLevel As System.Windows.Forms.Label
    Friend WithEvents rtbMessage As System.Windows.Forms.RichTextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancelSend As System.Windows.Forms.Button
End Class
