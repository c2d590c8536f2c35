Imports System.IO
Imports System.Reflection
Imports OutlookHost
Imports WebTracker2010

''' <summary>
''' These tests use the explorer's ribbon, so they open no message of their own except the one Send
''' feedback creates.
''' </summary>
Public Class ExplorerRibbonTests
    <Fact>
    Public Sub AboutShowsTheAddInsProductVersionCopyrightAndCompany()
        Dim info As Assembly = GetType(ThisAddIn).Assembly
        ' The handler compares the four labels with the add-in assembly's own attributes, so the
        ' test follows whatever product, version and company the build sets.
        AddIn.Command("click Options/Help/About Ralsarex",
                      Sub(f)
                          Dim a As frmAbout = f
                          Assert.Equal({info.GetCustomAttribute(Of AssemblyProductAttribute)().Product, "Version " & info.GetName().Version.ToString(),
                                        info.GetCustomAttribute(Of AssemblyCopyrightAttribute)().Copyright, info.GetCustomAttribute(Of AssemblyCompanyAttribute)().Company},
                                       {a.labProductName.Text, a.labVersion.Text, a.labCopyright.Text, a.labCompanyName.Text})
                          Ui.Press(f, "OK")
                      End Sub)
    End Sub

    <Fact>
    Public Sub HelpAndMyAccountHandTheirPagesToTheOpenerAndAFailureReachesHandleError()
        ' Mono 6.8 runs a URL as a program on PATH and never reaches xdg-open: the opener is a script at the page's path.
        AddIn.Ensure()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Dim record As String = folder & ".log"
        Dim pages As String() = {gHelpSite, New Uri(gHelpSite).GetLeftPart(UriPartial.Authority) & "/member"}
        For Each page As String In pages
            ' The page URL is not a rooted path, so it is appended under folder, and a command
            ' named by that URL resolves to this script once folder heads PATH. The script appends
            ' its own path to the log.
            Dim opener As String = Path.Combine(folder, page)
            Directory.CreateDirectory(Path.GetDirectoryName(opener))
            File.WriteAllText(opener, "#!/bin/sh" & vbLf & "echo ""$0"" >> '" & record & "'" & vbLf)
            Process.Start("chmod", "+x '" & opener & "'").WaitForExit()
        Next
        Dim oldPath As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", folder & ":" & oldPath)
        Try
            AddIn.Command("click Options/Help/Help")
            AddIn.Command("click My Account")
            ' The openers run as separate processes, so the test polls for up to ten seconds until
            ' both have written their line.
            Dim deadline As Date = Now.AddSeconds(10)
            Do Until (File.Exists(record) AndAlso File.ReadAllLines(record).Length = 2) OrElse Now > deadline
                Threading.Thread.Sleep(50)
            Loop
            ' Both lists are sorted because the two openers can finish in either order.
            Assert.Equal(pages.Select(Function(p) Path.Combine(folder, p)).OrderBy(Function(p) p), File.ReadAllLines(record).OrderBy(Function(p) p))

            ' Deleting the folder removes the openers, so this click fails and the add-in's error
            ' dialog names btnHelp_Click.
            Directory.Delete(folder, True)
            AddIn.Command("click Options/Help/Help", Sub(f)
                                                         Assert.Contains("btnHelp_Click", CType(f, DialogError).txtDetail.Text)
                                                         Ui.Press(f, "OK")
                                                     End Sub)
        Finally
            ' Runs even when an assert fails, so later tests get the original PATH back and the
            ' log is removed.
            Environment.SetEnvironmentVariable("PATH", oldPath)
            File.Delete(record)
        End Try
    End Sub

    <Fact>
    Public Sub SendFeedbackOpensAMessageToTheFeedbackAddressWithTheDiagnostics()
        AddIn.Ensure()
        gTrackON = False
        AddIn.Command("click Options/Help/Send feedback")
        Dim mail As Microsoft.Office.Interop.Outlook.MailItem = Host.CurrentMail()
        ' The new message is addressed to gFeedbackSite with subject Feedback. Its body carries
        ' the host's Outlook version and the account address.
        Assert.Equal({gFeedbackSite, "Feedback"}, {mail.To, mail.Subject})
        Assert.Contains("<td>" & Host.Outlook.Version & "</td>", mail.HTMLBody)
        Assert.Contains("SmtpAddress: " & AddIn.Account & "</td></tr>", mail.HTMLBody)
        AddIn.Command("send")
    End Sub
End Class
