' Stand-in for Outlook as the add-in's host, which can't be had here: a console program that does
' Outlook's part and no more. It loads the add-in as Outlook and the VSTO runtime do, and reads
' typed commands to use its ribbons and to open, edit and send a message. The add-in's dialogs
' are its own WinForms windows.
Imports System.Configuration
Imports Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Tools.Ribbon
Imports OutlookApp = Microsoft.Office.Interop.Outlook.Application

Public Module Host

    Public Property Outlook As OutlookApp
    Public Property AddIn As WebTracker2010.ThisAddIn

    Private ReadOnly Factory As New Microsoft.Office.Tools.Outlook.Factory()
    Private Const Usage As String = "commands: ribbons, click PATH, toggle PATH, new, to TEXT, subject TEXT, body HTML, send, print, quit"

    Private Class ServiceProvider
        Implements IServiceProvider

        Public Function GetService(ByVal serviceType As Type) As Object Implements IServiceProvider.GetService
            Return If(serviceType Is GetType(OutlookApp), Outlook, Nothing)
        End Function
    End Class

    ''' <summary>Creates Outlook with one account of the given address, then creates and starts the
    ''' add-in.</summary>
    Public Sub Load(ByVal accountAddress As String)
        Outlook = New OutlookApp(New Account(accountAddress, accountAddress, OlAccountType.olPop3))
        AddIn = New WebTracker2010.ThisAddIn(Factory, New ServiceProvider())
        AddIn.Start()
    End Sub

    ''' <summary>The message of the active Inspector, else the last one sent.</summary>
    Public Function CurrentMail() As MailItem
        If Outlook.ActiveInspector() IsNot Nothing Then Return CType(Outlook.ActiveInspector().CurrentItem, MailItem)
        Return Outlook.SentItems.LastOrDefault()
    End Function

    ''' <summary>The ribbons of the current message's window, then the explorer's.</summary>
    Private Function Ribbons() As IEnumerable(Of RibbonBase)
        Dim inspector As Inspector = Outlook.ActiveInspector()
        Dim found As New List(Of RibbonBase)
        If inspector IsNot Nothing Then found.AddRange(Factory.GetRibbonFactory().GetRibbons(inspector))
        found.AddRange(Factory.GetRibbonFactory().GetRibbons(Outlook.ActiveExplorer()))
        Return found
    End Function

    ''' <summary>Every control of the ribbons, by its label path (menus' items under the menu).</summary>
    Public Function Controls() As List(Of KeyValuePair(Of String, RibbonControl))
        Dim found As New List(Of KeyValuePair(Of String, RibbonControl))
        For Each ribbon As RibbonBase In Ribbons()
            For Each tab As RibbonTab In ribbon.Tabs
                For Each group As RibbonGroup In tab.Groups
                    AddControls(found, group.Items, "")
                Next
            Next
        Next
        Return found
    End Function

    Private Sub AddControls(ByVal found As List(Of KeyValuePair(Of String, RibbonControl)), ByVal items As IList(Of RibbonControl), ByVal prefix As String)
        For Each control As RibbonControl In items
            found.Add(New KeyValuePair(Of String, RibbonControl)(prefix & control.Label, control))
            If TypeOf control Is RibbonMenu Then AddControls(found, CType(control, RibbonMenu).Items, prefix & control.Label & "/")
        Next
    End Sub

    ''' <summary>Runs one typed command and returns what it prints.</summary>
    Public Function Execute(ByVal line As String) As String
        Dim space As Integer = (line & " ").IndexOf(" "c)
        Dim command As String = line.Substring(0, space).ToLowerInvariant()
        Dim value As String = (line & " ").Substring(space + 1).Trim()
        Dim mail As MailItem = CurrentMail()
        Select Case command
            Case "ribbons"
                Return String.Join(Environment.NewLine, Controls().Select(Function(c) c.Key & If(TypeOf c.Value Is RibbonToggleButton, If(CType(c.Value, RibbonToggleButton).Checked, " [on]", " [off]"), "")))
            Case "click", "toggle"
                Dim button As RibbonButton = TryCast(Controls().FirstOrDefault(Function(c) c.Key = value).Value, RibbonButton)
                If button Is Nothing Then Return "no button " & value
                button.PerformClick()
                Return "clicked " & value
            Case "new"
                CType(Outlook.CreateItem(OlItemType.olMailItem), MailItem).Display()
                Return "new message"
        End Select
        If mail Is Nothing Then Return "no message: type new"
        Select Case command
            Case "to"
                mail.To = value
            Case "subject"
                mail.Subject = value
            Case "body"
                mail.HTMLBody = value
            Case "send"
                mail.Send()
                Return If(mail.Sent, "sent", "send cancelled")
            Case "print"
                Return String.Format("To: {0}{4}Subject: {1}{4}Attachments: {2}{4}Sent: {3}{4}{5}", mail.To, mail.Subject,
                    String.Join("; ", mail.Attachments.Cast(Of Attachment)().Select(Function(a) a.PathName)), mail.Sent, Environment.NewLine, mail.HTMLBody)
            Case Else
                Return Usage
        End Select
        Return "ok"
    End Function

    <STAThread()>
    Public Sub Main()
        Load(ConfigurationManager.AppSettings("AccountAddress"))
        Console.WriteLine(Usage)
        Do
            Console.Write("> ")
            Dim line As String = Console.ReadLine()
            If line Is Nothing OrElse line.Trim().ToLowerInvariant() = "quit" Then Exit Do
            If line.Trim() <> "" Then Console.WriteLine(Execute(line.Trim()))
        Loop
        AddIn.Stop()
    End Sub

End Module
