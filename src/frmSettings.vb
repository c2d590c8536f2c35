''' <summary>
''' Edits the user preferences: Load copies the global preference values into the check boxes and
''' text boxes, and OK writes them to My.Settings, saves, calls Load_User_Preferences and then
''' reacts to a changed tracking or picture option before closing. Only OK writes anything.
''' </summary>
Public Class frmSettings

    Private Sub frmSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        chkTrackON.Checked = gTrackON
        chkTrackLMOnly.Checked = gTrackLMOnly
        chkCancelSend.Checked = gCancelSend
        chkVerifyLink.Checked = gVerifyLink
        chkInsertImage.Checked = gInsertImage
        txtScheme.Text = gUserScheme
        txtHostName.Text = gUserHostName
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Captured before the save, because the comparisons below read gTrackON and gInsertImage
        ' after Load_User_Preferences.
        Dim bolTrackON As Boolean = gTrackON
        Dim bolInsertImage As Boolean = gInsertImage

        My.Settings.Track_ON = chkTrackON.Checked
        My.Settings.Track_LMOnly = chkTrackLMOnly.Checked
        My.Settings.Cancel_Send = chkCancelSend.Checked
        My.Settings.Verify_Link = chkVerifyLink.Checked
        My.Settings.Insert_Image = chkInsertImage.Checked
        My.Settings.User_Scheme = txtScheme.Text
        My.Settings.User_HostName = txtHostName.Text
        My.Settings.Save()

        Load_User_Preferences()

        ' Open messages and Outlook's picture option are touched only when their setting changed.
        If gTrackON <> bolTrackON Then Update_Inspectors(True)
        If gInsertImage <> bolInsertImage Then uSetRegValues()
        Me.Close()
    End Sub

End Class
