<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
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
        Me.chkTrackON = New System.Windows.Forms.CheckBox
        Me.chkTrackLMOnly = New System.Windows.Forms.CheckBox
        Me.chkCancelSend = New System.Windows.Forms.CheckBox
        Me.chkVerifyLink = New System.Windows.Forms.CheckBox
        Me.chkInsertImage = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtScheme = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtHostName = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'chkTrackON
        '
        Me.chkTrackON.AutoSize = True
        Me.chkTrackON.Location = New System.Drawing.Point(20, 15)
        Me.chkTrackON.Name = "chkTrackON"
        Me.chkTrackON.Size = New System.Drawing.Size(125, 17)
        Me.chkTrackON.TabIndex = 0
        Me.chkTrackON.Text = "Track new messages"
        Me.chkTrackON.UseVisualStyleBackColor = True
        '
        'chkTrackLMOnly
        '
        Me.chkTrackLMOnly.AutoSize = True
        Me.chkTrackLMOnly.Location = New System.Drawing.Point(20, 40)
        Me.chkTrackLMOnly.Name = "chkTrackLMOnly"
        Me.chkTrackLMOnly.Size = New System.Drawing.Size(175, 17)
        Me.chkTrackLMOnly.TabIndex = 1
        Me.chkTrackLMOnly.Text = "Track only Link Manager links"
        Me.chkTrackLMOnly.UseVisualStyleBackColor = True
        '
        'chkCancelSend
        '
        Me.chkCancelSend.AutoSize = True
        Me.chkCancelSend.Location = New System.Drawing.Point(20, 65)
        Me.chkCancelSend.Name = "chkCancelSend"
        Me.chkCancelSend.Size = New System.Drawing.Size(205, 17)
        Me.chkCancelSend.TabIndex = 2
        Me.chkCancelSend.Text = "Cancel the send when tracking fails"
        Me.chkCancelSend.UseVisualStyleBackColor = True
        '
        'chkVerifyLink
        '
        Me.chkVerifyLink.AutoSize = True
        Me.chkVerifyLink.Location = New System.Drawing.Point(20, 90)
        Me.chkVerifyLink.Name = "chkVerifyLink"
        Me.chkVerifyLink.Size = New System.Drawing.Size(160, 17)
        Me.chkVerifyLink.TabIndex = 3
        Me.chkVerifyLink.Text = "Verify links before sending"
        Me.chkVerifyLink.UseVisualStyleBackColor = True
        '
        'chkInsertImage
        '
        Me.chkInsertImage.AutoSize = True
        Me.chkInsertImage.Location = New System.Drawing.Point(20, 115)
        Me.chkInsertImage.Name = "chkInsertImage"
        Me.chkInsertImage.Size = New System.Drawing.Size(130, 17)
        Me.chkInsertImage.TabIndex = 4
        Me.chkInsertImage.Text = "Insert tracking image"
        Me.chkInsertImage.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 147)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Link scheme"
        '
        'txtScheme
        '
        Me.txtScheme.Location = New System.Drawing.Point(110, 144)
        Me.txtScheme.Name = "txtScheme"
        Me.txtScheme.Size = New System.Drawing.Size(180, 20)
        Me.txtScheme.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 175)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Link host name"
        '
        'txtHostName
        '
        Me.txtHostName.Location = New System.Drawing.Point(110, 172)
        Me.txtHostName.Name = "txtHostName"
        Me.txtHostName.Size = New System.Drawing.Size(180, 20)
        Me.txtHostName.TabIndex = 8
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(114, 210)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(85, 23)
        Me.btnOK.TabIndex = 9
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(205, 210)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(85, 23)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmSettings
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(310, 248)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtHostName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtScheme)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.chkInsertImage)
        Me.Controls.Add(Me.chkVerifyLink)
        Me.Controls.Add(Me.chkCancelSend)
        Me.Controls.Add(Me.chkTrackLMOnly)
        Me.Controls.Add(Me.chkTrackON)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkTrackON As System.Windows.Forms.CheckBox
    Friend WithEvents chkTrackLMOnly As System.Windows.Forms.CheckBox
    Friend WithEvents chkCancelSend As System.Windows.Forms.CheckBox
    Friend WithEvents chkVerifyLink As System.Windows.Forms.CheckBox
    Friend WithEvents chkInsertImage As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtScheme As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtHostName As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
