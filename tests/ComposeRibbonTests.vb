Imports System.IO
Imports OutlookHost
Imports WebTracker2010

''' <summary>
''' Every test ends by sending the message it opened, and the tests that load other links put the
''' sample links back before that send.
''' </summary>
Public Class ComposeRibbonTests
    Private Shared ReadOnly NL As String = Environment.NewLine

    ''' <summary>
    ''' Builds one Attachment link with tracking on and only the elements shown, so a local file
    ''' path can serve as its URL.
    ''' </summary>
    Private Shared Function Link(ByVal name As String, ByVal url As String) As String
        Return "<link><linkid>1</linkid><name>" & name & "</name><weburl>" & url & "</weburl><linktype>Attachment</linktype><tracklink>true</tracklink></link>"
    End Function

    ''' <summary>
    ''' The links file is reloaded and the tracking preference set before "new", because the asserts
    ''' expect the new message's Track toggle to show that preference. The returned listing shows
    ''' the message's ribbons first, then the explorer's.
    ''' </summary>
    Private Shared Function NewMail(ByVal xml As String, ByVal track As Boolean) As String
        AddIn.UseLinks(xml)
        gTrackON = track
        AddIn.Command("new")
        Return AddIn.Command("ribbons")
    End Function

    <Fact>
    Public Sub NewMessageShowsTrackAsThePreferenceAndTheLinksMenu()
        ' Traced from the sample links: Home and Logo have no folder and sit directly under Insert
        ' Link, Work becomes a submenu that starts with All Links, and Skip from Ignore Links is
        ' absent. StartsWith is used because the explorer's controls follow.
        Assert.StartsWith(String.Join(NL, "Track [on]", "Insert Link", "Insert Link/Home", "Insert Link/Logo", "Insert Link/Work",
            "Insert Link/Work/All Links", "Insert Link/Work/Docs", "Insert Link/Work/Wiki", "Link Manager"), NewMail(AddIn.SampleLinks, True))
        AddIn.Command("toggle Track")
        Assert.Equal("sent", AddIn.Command("send"))
        ' The second message shows [off] from gTrackON, not from the toggle clicked on the first
        ' one.
        Assert.StartsWith("Track [off]" & NL, NewMail(AddIn.SampleLinks, False))
        AddIn.Command("send")
    End Sub

    <Fact>
    Public Sub WithNoLinksTheOneItemOpensLinkManager()
        ' With an empty userdata the menu holds a single item, and clicking it must open the Link
        ' Manager.
        Assert.StartsWith(String.Join(NL, "Track [off]", "Insert Link", "Insert Link/Add links in Link Manager", "Link Manager"), NewMail("<userdata/>", False))
        Dim opened As String = ""
        ' The handler records which form opened and closes it. Ui.Run fails the test if no dialog
        ' opens.
        AddIn.Command("click Insert Link/Add links in Link Manager", Sub(f)
                                                                      opened = f.GetType().Name
                                                                      f.Close()
                                                                  End Sub)
        Assert.Equal("frmLinks", opened)
        AddIn.UseLinks(AddIn.SampleLinks)
        AddIn.Command("send")
    End Sub

    <Fact>
    Public Sub ClickingALinkAnImageAndAFoldersAllLinksPutsThemAtTheEndOfTheBody()
        NewMail(AddIn.SampleLinks, False)
        AddIn.Command("body <p>Hi</p>")
        AddIn.Command("click Insert Link/Home")
        AddIn.Command("click Insert Link/Logo")
        AddIn.Command("click Insert Link/Work/All Links")
        ' Each click appends its markup at the end of the body. An Image link wraps an img tag
        ' built from imagefilename and imagealttext. A folder's All Links appends each of its
        ' links in order.
        Assert.Equal("<html><head></head><body><p>Hi</p><a href=""http://www.example.com/home"">Our home page</a>" &
            "<a href=""http://www.example.com/logo""><img src=""/tmp/logo.png"" alt=""Logo""></a>" &
            "<a href=""http://www.example.com/docs"">Docs</a><a href=""http://www.example.com/wiki"">Wiki</a></body></html>", Host.CurrentMail().HTMLBody)

        ' A body with no closing tag gets the link appended at the very end, with no html or head
        ' wrapper added.
        AddIn.Command("body <body>Hi")
        AddIn.Command("click Insert Link/Work/Docs")
        Assert.Equal("<body>Hi<a href=""http://www.example.com/docs"">Docs</a>", Host.CurrentMail().HTMLBody)
        AddIn.Command("send")
    End Sub

    <Fact>
    Public Sub AttachmentLinkAttachesTheFileAndAMissingFileReachesHandleError()
        ' GetTempFileName creates the file, so "Doc" points at a file that exists and "Gone" at
        ' one that does not.
        Dim file As String = Path.GetTempFileName()
        NewMail("<userdata><userlinks>" & Link("Doc", file) & Link("Gone", file & ".gone") & "</userlinks></userdata>", False)
        AddIn.Command("click Insert Link/Doc")
        AddIn.Command("click Insert Link/Gone", Sub(f)
                                                    Assert.Contains(file & ".gone", CType(f, DialogError).txtDetail.Text)
                                                    Ui.Press(f, "OK")
                                                End Sub)
        ' Only the existing file is attached, and neither click changes the body.
        Assert.Equal({file}, Host.CurrentMail().Attachments.Cast(Of Microsoft.Office.Interop.Outlook.Attachment)().Select(Function(a) a.PathName))
        Assert.Equal("<html><head></head><body></body></html>", Host.CurrentMail().HTMLBody)
        AddIn.UseLinks(AddIn.SampleLinks)
        AddIn.Command("send")
    End Sub
End Class
