Imports Microsoft.Win32
Imports WebTracker2010

Public Class SettingsTests
    Implements IDisposable
    ''' <summary>
    ''' This is the add-in's own settings object, so Reload here reads whatever the add-in saved.
    ''' </summary>
    Private ReadOnly Settings As WebTracker2010.My.MySettings = Global.WebTracker2010.My.Settings

    Public Sub New()
        ' The constructor runs the same reset as Dispose, so each test starts from saved defaults
        ' with no message open, whatever ran before.
        Dispose()
    End Sub

    ''' <summary>Sends the open messages untracked and puts the settings back to their defaults.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The add-in is ensured before any inspector, setting or global is touched.
        AddIn.Ensure()
        Do While OutlookHost.Host.Outlook.Inspectors.Count > 0
            Globals.Ribbons(OutlookHost.Host.Outlook.ActiveInspector()).myRibbon.ToggleButton1.Checked = False
            AddIn.Command("send")
        Loop
        ' Reset followed by Save stores the defaults, so a later Reload sees defaults unless the
        ' dialog saved something.
        Settings.Reset()
        Settings.Save()
        gTrackON = False : gTrackLMOnly = False : gCancelSend = False : gVerifyLink = False : gInsertImage = False
        gUserScheme = "" : gUserHostName = ""
        ' gUserPattern is rebuilt after the scheme and host are cleared, so it matches them.
        gUserPattern = uGetPattern()
    End Sub

    <Fact>
    Public Sub OpensWithTheValuesInForceAndCancelChangesNothing()
        ' These globals are changed without saving, so the dialog must show these values rather
        ' than the stored settings.
        gTrackON = True : gCancelSend = True : gInsertImage = True : gUserScheme = "ftp:"
        Dim pattern As String = uGetPattern()
        gUserPattern = pattern
        AddIn.Command("click Options/Settings",
                      Sub(f)
                          Dim s As frmSettings = f
                          Assert.Equal({True, False, True, False, True}, {s.chkTrackON.Checked, s.chkTrackLMOnly.Checked, s.chkCancelSend.Checked, s.chkVerifyLink.Checked, s.chkInsertImage.Checked})
                          Assert.Equal("ftp: www", s.txtScheme.Text & " " & s.txtHostName.Text)
                          ' Every checkbox and the scheme are changed before Cancel, so any value
                          ' that leaked through would show in the checks below.
                          For Each c As CheckBox In Ui.FindAll(Of CheckBox)(f)
                              c.Checked = Not c.Checked
                          Next
                          s.txtScheme.Text = "http:"
                          Ui.Press(f, "Cancel")
                      End Sub)
        Assert.Equal({True, False, True, False, True}, {gTrackON, gTrackLMOnly, gCancelSend, gVerifyLink, gInsertImage})
        Assert.Equal(pattern, gUserPattern)
        ' Reload reads the stored settings, which are still the defaults saved in the constructor
        ' because Cancel saved nothing.
        Settings.Reload()
        Assert.False(Settings.Track_ON Or Settings.Track_LMOnly Or Settings.Verify_Link)
        Assert.Equal("", Settings.User_Scheme)
    End Sub

    <Theory>
    <InlineData(1, Nothing, True)>
    <InlineData(2, "Yes", True)>
    <InlineData(2, "No", False)>
    Public Sub SwitchingTrackSetsTheToggleOfOpenMessages(ByVal messages As Integer, ByVal reply As String, ByVal expected As Boolean)
        For i As Integer = 1 To messages
            AddIn.Command("new")
        Next
        Dim dialogs As New List(Of Action(Of Form)) From {
            Sub(f)
                CType(f, frmSettings).chkTrackON.Checked = True
                Ui.Press(f, "OK")
            End Sub}
        ' The confirmation is matched by its text and answered with the given reply.
        If reply IsNot Nothing Then dialogs.Add(Answer("apply the Track change to all Open messages", reply))
        AddIn.Command("click Options/Settings", dialogs.ToArray())
        For i As Integer = 1 To messages
            ' Inspectors is indexed from 1, so i runs over each message opened above.
            Assert.Equal(expected, Globals.Ribbons(OutlookHost.Host.Outlook.Inspectors(i)).myRibbon.ToggleButton1.Checked)
        Next
    End Sub

    <Fact>
    Public Sub SwitchingInsertImageWritesOutlooksPictureOption()
        ' Each pass changes the option and answers the restart notice. The registry value must
        ' then be 0 after True and 1 after False.
        For Each image As Boolean In {True, False}
            AddIn.Command("click Options/Settings",
                          Sub(f)
                              CType(f, frmSettings).chkInsertImage.Checked = image
                              Ui.Press(f, "OK")
                          End Sub, Answer("restarted", "OK"))
            ' Read with the add-in's own spelling of the key: Mono caches a key's values per spelling.
            Assert.Equal(Of Object)(If(image, 0, 1), Registry.CurrentUser.OpenSubKey("SOFTWARE\\Microsoft\\Office\\14.0\\Outlook\\Options\\Mail").GetValue("Send Pictures With Document"))
        Next
    End Sub

    <Fact>
    Public Sub OkSetsAndSavesTheValuesAndTheLinkPattern()
        ' A scheme of "https:" and a host of "web" must give a pattern beginning
        ' ((https:\/\/)|(web\.)).
        AddIn.Command("click Options/Settings",
                      Sub(f)
                          Dim s As frmSettings = f
                          s.chkCancelSend.Checked = True
                          s.chkVerifyLink.Checked = True
                          s.txtScheme.Text = "https:"
                          s.txtHostName.Text = "web"
                          Ui.Press(f, "OK")
                      End Sub)
        Assert.True(gCancelSend And gVerifyLink)
        Assert.StartsWith("((https:\/\/)|(web\.))", gUserPattern)
        Settings.Reload()
        Assert.True(Settings.Cancel_Send And Settings.Verify_Link)
        Assert.Equal("https: web", Settings.User_Scheme & " " & Settings.User_HostName)
        ' Link Manager links only: the pattern goes back to the default scheme and host.
        AddIn.Command("click Options/Settings",
                      Sub(f)
                          CType(f, frmSettings).chkTrackLMOnly.Checked = True
                          Ui.Press(f, "OK")
                      End Sub)
        ' With Link Manager only checked, the pattern starts from the generic scheme and www
        ' again, even though https: and web stay saved.
        Assert.StartsWith("(([A-Za-z]+:\/\/)|(www\.))", gUserPattern)
    End Sub
End Class
