Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports WebTracker2010

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Runs test code on one WinForms thread, where the add-in lives, and answers the dialogs
''' it opens: each dialog goes to the next handler given, and one that no handler expects fails the
''' test and is closed, so no test waits on a modal dialog.</summary>
Public Module Ui
    Private ReadOnly Context As SynchronizationContext = StartThread()

    Private Function StartThread() As SynchronizationContext
        Dim ready As New ManualResetEvent(False)
        Dim found As SynchronizationContext = Nothing
        Dim t As New Thread(Sub()
                                found = New WindowsFormsSynchronizationContext()
                                SynchronizationContext.SetSynchronizationContext(found)
                                ready.Set()
                                Application.Run()
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        ready.WaitOne()
        Return found
    End Function

    Public Sub Run(ByVal action As Action, ByVal ParamArray dialogs As Action(Of Form)())
        Dim failure As Exception = Nothing
        Context.Send(Sub()
                         Dim pending As New Queue(Of Action(Of Form))(dialogs)
                         Dim seen As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
                         Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
                         AddHandler timer.Tick,
                             Sub()
                                 For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     If Not f.Visible OrElse Not seen.Add(f) Then Continue For
                                     Dim handler As Action(Of Form) = If(pending.Count = 0, Nothing, pending.Dequeue())
                                     ' Posted, so that the dialogs a handler opens reach the next handlers.
                                     f.BeginInvoke(Sub()
                                                       Try
                                                           If handler Is Nothing Then Throw New Exception("Unexpected dialog: " & TextOf(f))
                                                           handler(f)
                                                       Catch ex As Exception
                                                           If failure Is Nothing Then failure = ex
                                                           f.Close()
                                                       End Try
                                                   End Sub)
                                 Next
                             End Sub
                         timer.Start()
                         Try
                             action()
                         Catch ex As Exception
                             If failure Is Nothing Then failure = ex
                         Finally
                             timer.Stop()
                         End Try
                         If failure Is Nothing AndAlso pending.Count > 0 Then failure = New Exception(pending.Count & " expected dialog(s) did not open")
                     End Sub, Nothing)
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>A message box's message, else the form's title.</summary>
    Public Function TextOf(ByVal f As Form) As String
        Dim field As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
        Return If(field Is Nothing, f.Text, CStr(field.GetValue(f)))
    End Function

    ''' <summary>Clicks the button of the dialog that shows that text.</summary>
    Public Sub Press(ByVal f As Form, ByVal text As String)
        Dim button As Button = FindAll(Of Button)(f).First(Function(b) b.Text.Replace("&", "") = text)
        button.PerformClick()
    End Sub

    Public Function FindAll(Of T As Control)(ByVal parent As Control) As IEnumerable(Of T)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) FindAll(Of T)(c).Concat(If(TypeOf c Is T, {CType(c, T)}, {})))
    End Function

    ''' <summary>A handler that checks a dialog's text, then presses one of its buttons.</summary>
    Public Function Answer(ByVal expected As String, ByVal button As String) As Action(Of Form)
        Return Sub(f)
                   Assert.Contains(expected, TextOf(f))
                   Press(f, button)
               End Sub
    End Function
End Module

''' <summary>The add-in, started once for the whole run through the console host, against a links
''' file written before start-up.</summary>
Public Module AddIn
    Public Const Account As String = "user@example.com"
    ''' <summary>Where the tests run the tracking-service stand-in.</summary>
    Public Const ServiceSite As String = "http://127.0.0.1:18089"

    Public ReadOnly LinksFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "WebTracker2010", "userlinks.xml")

    Public Const SampleLinks As String =
        "<userdata><userlinks>" &
        "<link><linkid>1</linkid><name>Home</name><weburl>http://www.example.com/home</weburl><linktype>Text</linktype><linkfolder></linkfolder><imagefilename></imagefilename><imagealttext></imagealttext><linktext>Our home page</linktext><tracklink>true</tracklink></link>" &
        "<link><linkid>2</linkid><name>Logo</name><weburl>http://www.example.com/logo</weburl><linktype>Image</linktype><linkfolder></linkfolder><imagefilename>/tmp/logo.png</imagefilename><imagealttext>Logo</imagealttext><linktext></linktext><tracklink>true</tracklink></link>" &
        "<link><linkid>3</linkid><name>Docs</name><weburl>http://www.example.com/docs</weburl><linktype>Text</linktype><linkfolder>Work</linkfolder><imagefilename></imagefilename><imagealttext></imagealttext><linktext>Docs</linktext><tracklink>true</tracklink></link>" &
        "<link><linkid>4</linkid><name>Wiki</name><weburl>http://www.example.com/wiki</weburl><linktype>Text</linktype><linkfolder>Work</linkfolder><imagefilename></imagefilename><imagealttext></imagealttext><linktext>Wiki</linktext><tracklink>false</tracklink></link>" &
        "<link><linkid>5</linkid><name>Skip</name><weburl>http://www.skip.example.com</weburl><linktype>Text</linktype><linkfolder>Ignore Links</linkfolder><imagefilename></imagefilename><imagealttext></imagealttext><linktext>Skip</linktext><tracklink>false</tracklink></link>" &
        "</userlinks></userdata>"

    ''' <summary>The names in the insert menu's list right after start-up.</summary>
    Public LinksAtStart As String()

    Private ReadOnly Started As New Lazy(Of Boolean)(
        Function()
            Directory.CreateDirectory(Path.GetDirectoryName(LinksFile))
            File.WriteAllText(LinksFile, SampleLinks)
            Ui.Run(Sub() OutlookHost.Host.Load(Account))
            ' Mono reads settings from the entry assembly's config, and the test runner has none.
            gWebRequestSite = ServiceSite
            LinksAtStart = m_listmenu.Select(Function(l) l.Name).ToArray()
            Return True
        End Function)

    ''' <summary>Starts the add-in on first use.</summary>
    Public Sub Ensure()
        Dim unused As Boolean = Started.Value
    End Sub

    ''' <summary>Replaces the user's links file and reloads the lists from it.</summary>
    Public Sub UseLinks(ByVal xml As String)
        Ensure()
        File.WriteAllText(LinksFile, xml)
        Load_User_Links()
    End Sub

    ''' <summary>Runs a host command on the add-in's thread.</summary>
    Public Function Command(ByVal line As String, ByVal ParamArray dialogs As Action(Of Form)()) As String
        Ensure()
        Dim output As String = Nothing
        Ui.Run(Sub() output = OutlookHost.Host.Execute(line), dialogs)
        Return output
    End Function
End Module
