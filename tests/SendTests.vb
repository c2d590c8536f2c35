Imports System.Collections.Concurrent
Imports System.IO
Imports System.Text.RegularExpressions
Imports Microsoft.Office.Interop.Outlook
Imports OutlookHost
Imports WebTracker2010

''' <summary>The tracking-service stand-in at AddIn.ServiceSite; Heard gives its log line for the next request.</summary>
Public Class TrackingServiceProcess
    Implements IDisposable
    ''' <summary>
    ''' Lines printed by the service are queued here by the output handler and taken one at a time
    ''' by Heard, which can wait on the collection with a timeout.
    ''' </summary>
    Private ReadOnly Log As New BlockingCollection(Of String)
    Private ReadOnly Service As Process
    ''' <summary>
    ''' The site setting is captured once at construction so that Dispose can write it back, save it
    ''' and rebuild gRalsarexSite as the site plus "/", which is the form StartupTests expects.
    ''' </summary>
    Private ReadOnly Site As String = Global.WebTracker2010.My.Settings.RalsaRex_Site

    Public Sub New()
        ' The add-in is set up before its ServiceSite and Account are read for the command line
        ' below.
        AddIn.Ensure()
        ' CodeBase is a file URI, so LocalPath turns it into a path, and its directory is where
        ' TrackingService.exe is started.
        Dim folder As String = Path.GetDirectoryName(New Uri(GetType(TrackingServiceProcess).Assembly.CodeBase).LocalPath)
        Service = Process.Start(New ProcessStartInfo("mono", "TrackingService.exe " & New Uri(AddIn.ServiceSite).Port & " " & AddIn.Account) With
                                {.WorkingDirectory = folder, .UseShellExecute = False, .RedirectStandardOutput = True})
        ' Data is Nothing when the output stream closes, so only real lines reach Log, and a
        ' Nothing from Heard can only mean a timeout.
        AddHandler Service.OutputDataReceived, Sub(s, e) If e.Data IsNot Nothing Then Log.Add(e.Data)
        ' Asynchronous reading starts only after the handler is attached, so no early line is
        ' lost.
        Service.BeginOutputReadLine()
        ' The constructor waits up to 30 seconds for the first line and fails unless it starts
        ' with "listening", so no test runs before the service is up.
        Assert.StartsWith("listening", Heard(30000))
    End Sub

    ''' <summary>
    ''' Heard returns the next line within wait milliseconds, or Nothing. Heard(0) returns at once,
    ''' which is how the test constructor drains old lines.
    ''' </summary>
    Public Function Heard(Optional ByVal wait As Integer = 5000) As String
        Dim line As String = Nothing
        Log.TryTake(line, wait)
        Return line
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The process is killed first, and then the site setting and gRalsarexSite are put back.
        Service.Kill()
        Global.WebTracker2010.My.Settings.RalsaRex_Site = Site
        Global.WebTracker2010.My.Settings.Save()
        gRalsarexSite = Site & "/"
    End Sub
End Class

''' <summary>
''' One TrackingServiceProcess is shared by every test in the class through IClassFixture. Each test
''' gets a new SendTests instance with that fixture, and Dispose runs after each test.
''' </summary>
Public Class SendTests
    Implements IClassFixture(Of TrackingServiceProcess), IDisposable
    Private ReadOnly Service As TrackingServiceProcess
    Private Const Home As String = "<a href=""http://www.example.com/home"">Home</a>"
    ''' <summary>
    ''' Expected start of a swapped link, with ID where Masked puts the service's id.
    ''' </summary>
    Private Const Tracked As String = "<a href=""" & AddIn.ServiceSite & "/t/ID"">"

    Public Sub New(ByVal service As TrackingServiceProcess)
        Me.Service = service
        ' Lines left by earlier tests are drained without waiting, so each test's Heard sees only
        ' the line for its own request.
        Do While service.Heard(0) IsNot Nothing
        Loop
    End Sub

    ''' <summary>Sends the messages left open untracked and puts the globals back.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Each pass works on the active inspector, so the messages a test leaves open are handled
        ' one at a time until Inspectors.Count reaches 0.
        Do While Host.Outlook.Inspectors.Count > 0
            Globals.Ribbons(Host.Outlook.ActiveInspector()).myRibbon.ToggleButton1.Checked = False
            AddIn.Command("send")
        Loop
        ' Every flag that a test sets is cleared, and gWebRequestSite undoes the unreachable
        ' address set by the service-down test.
        gTrackON = False : gInsertImage = False : gCancelSend = False : gVerifyLink = False : gTrackLMOnly = False
        gWebRequestSite = AddIn.ServiceSite
    End Sub

    ''' <summary>
    ''' Bodies are built in exactly this markup so that HTMLBody can be compared as a plain string
    ''' after sending.
    ''' </summary>
    Private Shared Function Html(ByVal body As String) As String
        Return "<html><head></head><body><p>" & body & "</p></body></html>"
    End Function

    ''' <summary>
    ''' gTrackON is set before the message is opened. To and the body are then filled through
    ''' AddIn.Command, and the mail of the current window is returned.
    ''' </summary>
    Private Shared Function NewMail(ByVal track As Boolean, ByVal recipients As String, ByVal body As String) As MailItem
        gTrackON = track
        AddIn.Command("new")
        AddIn.Command("to " & recipients)
        AddIn.Command("body " & Html(body))
        Return Host.CurrentMail()
    End Function

    ''' <summary>The body with the service's ids as ID, after checking how many links it tracked.</summary>
    Private Function Masked(ByVal mail As MailItem, ByVal links As Integer) As String
        ' The service's log line for the request ends with the tracked count; with links = 2 it
        ' must end with ", 2 link(s) tracked)".
        Assert.EndsWith(", " & links & " link(s) tracked)", Service.Heard())
        ' Only distinct 32-character ids after /t/ are counted, so several links that share an id
        ' count once.
        Assert.Equal(links, Regex.Matches(mail.HTMLBody, "/t/(\w{32})").Cast(Of Match)().Select(Function(m) m.Value).Distinct().Count())
        ' Every /t/ or /p/ id becomes ID, and $1 keeps the letter, so "/p/" plus 32 characters
        ' becomes "/p/ID" and bodies can be compared with fixed text.
        Return Regex.Replace(mail.HTMLBody, "/([tp])/\w{32}", "/$1/ID")
    End Function

    <Fact>
    Public Sub TrackOnSwapsTheLinksButIgnoredOnesAndAddsOnePixel()
        ' With this option on, one 1x1 image with a /p/ id is expected after the paragraph.
        gInsertImage = True
        ' One recipient has a display name. Of the three links, only the one on skip.example.com
        ' is expected to stay as written.
        Dim mail As MailItem = NewMail(True, "Ann <ann@example.com>; bob@example.com",
            Home & " <a href=""http://www.example.com/docs"">Docs</a> <a href=""http://www.skip.example.com"">Skip</a>")
        Assert.Equal("sent", AddIn.Command("send"))
        Assert.Equal("<html><head></head><body><p>" & Tracked & "Home</a> " & Tracked & "Docs</a> <a href=""http://www.skip.example.com"">Skip</a></p>" &
            "<img src=""" & AddIn.ServiceSite & "/p/ID"" alt="" "" width=""1"" height=""1"" ></body></html>", Masked(mail, 2))
    End Sub

    <Fact>
    Public Sub TrackOffSendsTheMessageUnchanged()
        gInsertImage = True
        Dim mail As MailItem = NewMail(False, "ann@example.com", Home)
        Assert.Equal("sent", AddIn.Command("send"))
        Assert.Equal(Html(Home), mail.HTMLBody)
        ' No request reaches the service: Heard waits half a second and gets Nothing.
        Assert.Null(Service.Heard(500))
    End Sub

    <Fact>
    Public Sub AMessageWhoseWindowNeverOpenedGoesOutUnchanged()
        gTrackON = True
        ' The mail is created and sent without ever opening an inspector while tracking is on, and
        ' its body must still come back unchanged.
        Dim mail As MailItem = CType(Host.Outlook.CreateItem(OlItemType.olMailItem), MailItem)
        mail.To = "ann@example.com"
        mail.HTMLBody = Html(Home)
        Ui.Run(Sub() mail.Send())
        Assert.True(mail.Sent)
        Assert.Equal(Html(Home), mail.HTMLBody)
    End Sub

    <Fact>
    Public Sub NoRecipientStopsTheSendWhenTheUserPrefersToCancel()
        gCancelSend = True
        NewMail(True, "", Home)
        ' With no recipient and gCancelSend on, both dialogs are answered OK and the send is
        ' cancelled.
        Assert.Equal("send cancelled", AddIn.Command("send", Answer("Recipient missing", "OK"), Answer("Mail Send Cancelled", "OK")))
    End Sub

    <Fact>
    Public Sub VerifyLinksListsTheLinksAndNoStopsTheSend()
        gVerifyLink = True
        Dim mail As MailItem = NewMail(True, "ann@example.com", Home)
        ' The verify dialog is matched by the link's URL; answering No cancels the send and leaves
        ' the body as it was.
        Assert.Equal("send cancelled", AddIn.Command("send", Answer("http://www.example.com/home", "No")))
        Assert.Equal(Html(Home), mail.HTMLBody)
    End Sub

    <Fact>
    Public Sub AnUnknownSenderGetsTheServicesMessageAndChoosesToCancelOrSend()
        Dim mail As MailItem = NewMail(True, "ann@example.com", Home)
        ' The message is sent from an account whose address the service reports as not registered.
        mail.SendUsingAccount = New Account("Other", "other@example.com", OlAccountType.olPop3)
        Dim message As Action(Of Form) =
            Sub(f)
                Dim d As dlgMessage = f
                Assert.Equal({"1", "2"}, {d.labMsgStyle.Text, d.labCriticalLevel.Text})
                Assert.Contains("other@example.com is not registered", d.rtbMessage.Text)
            End Sub
        ' The first send is cancelled from the service's message dialog. The second is answered OK
        ' and goes out, but its body is still unchanged.
        Assert.Equal("send cancelled", AddIn.Command("send", Sub(f)
                                                               message(f)
                                                               Ui.Press(f, "Cancel Send")
                                                           End Sub))
        Assert.Equal("sent", AddIn.Command("send", Sub(f)
                                                     message(f)
                                                     Ui.Press(f, "OK")
                                                 End Sub))
        Assert.Equal(Html(Home), mail.HTMLBody)
    End Sub

    <Fact>
    Public Sub WithTheServiceDownDialogErrorShowsTheFailure()
        ' Port 1 on loopback refuses connections, so the send fails over to DialogError and then
        ' goes out untracked after OK.
        gWebRequestSite = "http://127.0.0.1:1"
        Dim mail As MailItem = NewMail(True, "ann@example.com", Home)
        Assert.Equal("sent", AddIn.Command("send", Sub(f)
                                                     Dim d As DialogError = f
                                                     Assert.Contains("refused", d.labError.Text)
                                                     Assert.Contains("Send_Webrequest", d.txtDetail.Text)
                                                     Ui.Press(f, "OK")
                                                 End Sub))
        Assert.Equal(Html(Home), mail.HTMLBody)
    End Sub

    <Fact>
    Public Sub UntrackedAndIgnoredLinksAreNotSentWhateverTheirCase()
        ' Only Home is expected to be swapped. The wiki link and the upper-case skip link stay
        ' exactly as written, and Masked expects one id.
        Dim mail As MailItem = NewMail(True, "ann@example.com", Home & "<a href=""http://www.example.com/wiki"">Wiki</a><a href=""HTTP://WWW.SKIP.EXAMPLE.COM/page"">Skip</a>")
        AddIn.Command("send")
        Assert.Equal(Html(Tracked & "Home</a><a href=""http://www.example.com/wiki"">Wiki</a><a href=""HTTP://WWW.SKIP.EXAMPLE.COM/page"">Skip</a>"), Masked(mail, 1))
    End Sub

    <Fact>
    Public Sub TrackOnlyModeSendsOnlyLinkManagersTrackedLinks()
        ' In this mode only Home is swapped; the other.example.org and wiki links are left as
        ' written.
        gTrackLMOnly = True
        Dim other As String = "<a href=""http://www.other.example.org/"">Other</a><a href=""http://www.example.com/wiki"">Wiki</a>"
        Dim mail As MailItem = NewMail(True, "ann@example.com", Home & other)
        AddIn.Command("send")
        Assert.Equal(Html(Tracked & "Home</a>" & other), Masked(mail, 1))
    End Sub

    <Fact>
    Public Sub AlreadyTrackedLinksAreNotSentAndDuplicatesAreSentOnce()
        ' A link already on gRalsarexSite under t/ is expected to stay as it is.
        Dim old As String = "<a href=""" & gRalsarexSite & "t/old"">Old</a>"
        Dim mail As MailItem = NewMail(True, "ann@example.com", old & Home & "<a href=""HTTP://WWW.EXAMPLE.COM/HOME"">Again</a>" & Home & " www.example.com/home")
        AddIn.Command("send")
        ' Four links are swapped, yet Masked expects only two distinct ids, so some of these links
        ' to the same address share one id.
        Assert.Equal(Html(old & Tracked & "Home</a>" & Tracked & "Again</a>" & Tracked & "Home</a> " & Tracked & "www.example.com/home</a>"), Masked(mail, 2))
    End Sub
End Class
