Imports WebTracker2010

Public Class StartupTests
    <Fact>
    Public Sub StartupReadsTheSettingsAndTheLinksFileAndHooksItemSend()
        ' Once the add-in is ensured, the globals must mirror the settings; for example,
        ' gRalsarexSite is RalsaRex_Site plus "/".
        AddIn.Ensure()
        Dim settings = Global.WebTracker2010.My.Settings
        Assert.Equal(settings.RalsaRex_Site & "/", gRalsarexSite)
        Assert.Equal(settings.Help_Site, gHelpSite)
        Assert.Equal(settings.Request_Timeout, gRequestTimeout)
        Assert.Equal("2010", gOutlookVersion)
        Assert.Equal(AddIn.LinksFile, gUserAppPath & gUserLinksFilename)
        Assert.NotEqual("", gUserPattern)
        ' These are the link names read from the links file at start, in this order.
        Assert.Equal({"Home", "Logo", "Docs", "Wiki"}, AddIn.LinksAtStart)

        ' With Track on, sending runs the add-in's ItemSend handler, which asks for a recipient.
        gTrackON = True
        ' gCancelSend is off, so after the prompt is answered OK the message still goes out as
        ' "sent".
        gCancelSend = False
        AddIn.Command("new")
        Assert.Equal("sent", AddIn.Command("send", Answer("Recipient missing", "OK")))
    End Sub
End Class
