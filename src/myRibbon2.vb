' Ribbon button handlers that open the link manager, modal about and settings dialogs, a prefilled
' Outlook feedback message, and help or account web pages. Handlers share no state. Outlook and
' web-page failures are passed to handleError with the class and handler names.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Tools.Ribbon
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class myRibbon2

    Private Sub btnLinkManager_Click(sender As Object, e As RibbonControlEventArgs) Handles btnLinkManager.Click
        Open_Link_Manager()
    End Sub

    Private Sub btnAbout_Click(sender As Object, e As RibbonControlEventArgs) Handles btnAbout.Click
        ' ShowDialog blocks until the form closes, and a modally shown form is not disposed on
        ' close, so Dispose follows.
        Dim frmA As New frmAbout
        frmA.ShowDialog()
        frmA.Dispose()
    End Sub

    Private Sub btnFeedback_Click(sender As Object, e As RibbonControlEventArgs) Handles btnFeedback.Click
        Try


            Dim OutMail As Outlook.MailItem
            ' CreateItem returns Object, so the cast is needed to reach MailItem members.
            OutMail = CType(Globals.ThisAddIn.Application.CreateItem(Outlook.OlItemType.olMailItem), Outlook.MailItem)
            With OutMail

                .Subject = "Feedback"
                .To = gFeedbackSite
                .BodyFormat = Outlook.OlBodyFormat.olFormatHTML
                .HTMLBody = uGetDiagnostics()
                .Importance = Outlook.OlImportance.olImportanceNormal
                ' Display(False) shows the draft without blocking, leaving the user to edit and
                ' send it.
                .Display(False)

            End With


        Catch ex As Exception

            handleError(ex, "myRibbon2", "btnFeedback_Click", "")

        End Try
    End Sub

    Private Sub btnHelp_Click(sender As Object, e As RibbonControlEventArgs) Handles btnHelp.Click
        Try
            ' Passing a web address to Process.Start opens it in the default browser.
            Process.Start(gHelpSite)
        Catch ex As Exception

            handleError(ex, "myRibbon2", "btnHelp_Click", "")

        End Try

    End Sub

    Private Sub btnMyAccount_Click(sender As Object, e As RibbonControlEventArgs) Handles btnMyAccount.Click
        Try
            Process.Start("https://www.ralsarex.com/member")
        Catch ex As Exception

            handleError(ex, "myRibbon2", "btnMyAccount_Click", "")

        End Try
    End Sub

    Private Sub btnSettings_Click(sender As Object, e As RibbonControlEventArgs) Handles btnSettings.Click
        Dim frmSet As New frmSettings
        frmSet.ShowDialog()
        frmSet.Dispose()
    End Sub
End Class
