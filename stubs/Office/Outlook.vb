' Stand-in for Outlook's object model (Microsoft.Office.Interop.Outlook), which no registry serves
' and which needs COM. Only the types and members the add-in calls, working on plain objects: an
' Application with one account, mail items that open in Inspectors and raise ItemSend when sent.
Imports System.IO

Namespace Global.Microsoft.Office.Interop.Outlook

    Public Enum OlItemType
        olMailItem = 0
    End Enum

    Public Enum OlBodyFormat
        olFormatHTML = 2
    End Enum

    Public Enum OlImportance
        olImportanceNormal = 1
    End Enum

    Public Enum OlAccountType
        olExchange = 0
        olImap = 1
        olPop3 = 2
        olHttp = 3
        olOtherAccount = 5
    End Enum

    Public Delegate Sub ApplicationEvents_11_ItemSendEventHandler(ByVal Item As Object, ByRef Cancel As Boolean)
    Public Delegate Sub InspectorsEvents_NewInspectorEventHandler(ByVal Inspector As Inspector)

    Public Class Application
        Public Event ItemSend As ApplicationEvents_11_ItemSendEventHandler

        Private ReadOnly _explorer As Explorer

        Public Sub New(ByVal account As Account)
            Session = New [NameSpace](account)
            _explorer = New Explorer(Session)
        End Sub

        ''' <summary>The version string of Outlook 2010.</summary>
        Public ReadOnly Property Version As String = "14.0.7268.5000"
        Public ReadOnly Property Session As [NameSpace]
        Public ReadOnly Property Inspectors As New Inspectors()
        ''' <summary>Messages that went out, oldest first.</summary>
        Public ReadOnly Property SentItems As New List(Of MailItem)

        Public Function ActiveExplorer() As Explorer
            Return _explorer
        End Function

        ''' <summary>The most recently opened Inspector that is still open, or Nothing.</summary>
        Public Function ActiveInspector() As Inspector
            If Inspectors.Count = 0 Then Return Nothing
            Return Inspectors.Item(Inspectors.Count)
        End Function

        ''' <summary>
        ''' ItemType is ignored and a MailItem always comes back, whereas Outlook creates an item of
        ''' the requested type.
        ''' </summary>
        Public Function CreateItem(ByVal ItemType As OlItemType) As Object
            Return New MailItem(Me)
        End Function

        Friend Function OnItemSend(ByVal item As Object) As Boolean
            Dim cancel As Boolean = False
            RaiseEvent ItemSend(item, cancel)
            Return cancel
        End Function
    End Class

    Public Class [NameSpace]
        Public Sub New(ByVal account As Account)
            Accounts = New Accounts(account)
            CurrentUser = New Recipient(account.DisplayName, account.SmtpAddress)
        End Sub

        Public ReadOnly Property Accounts As Accounts
        Public ReadOnly Property CurrentUser As Recipient
    End Class

    Public Class Explorer
        Public Sub New(ByVal session As [NameSpace])
            Me.Session = session
        End Sub

        Public ReadOnly Property Session As [NameSpace]
    End Class

    Public Class Account
        Public Sub New(ByVal displayName As String, ByVal smtpAddress As String, ByVal accountType As OlAccountType)
            Me.DisplayName = displayName
            ' UserName copies the display name here; in Outlook it is the account's own user name
            ' and can differ.
            Me.UserName = displayName
            Me.SmtpAddress = smtpAddress
            Me.AccountType = accountType
        End Sub

        Public ReadOnly Property DisplayName As String
        Public ReadOnly Property UserName As String
        Public ReadOnly Property SmtpAddress As String
        Public ReadOnly Property AccountType As OlAccountType
    End Class

    ''' <summary>What Outlook's collections share: a count and For Each.</summary>
    Public MustInherit Class Items(Of T)
        Implements IEnumerable

        Protected ReadOnly _items As New List(Of T)

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function
    End Class

    Public Class Accounts
        Inherits Items(Of Account)

        Public Sub New(ByVal ParamArray accounts As Account())
            _items.AddRange(accounts)
        End Sub
    End Class

    Public Class Recipient
        Public Sub New(ByVal name As String, ByVal address As String)
            Me.Name = name
            Me.Address = address
            AddressEntry = New AddressEntry(address)
            PropertyAccessor = New PropertyAccessor(address)
        End Sub

        Public ReadOnly Property Name As String
        Public ReadOnly Property Address As String
        Public ReadOnly Property AddressEntry As AddressEntry
        Public ReadOnly Property PropertyAccessor As PropertyAccessor
    End Class

    ''' <summary>The recipients of a message, read from its To line: "Name &lt;address&gt;" or a bare
    ''' address, separated by ";" or ",".</summary>
    Public Class Recipients
        Inherits Items(Of Recipient)

        Public Sub New(ByVal toLine As String)
            For Each part As String In If(toLine, "").Split(";"c, ","c)
                part = part.Trim()
                If part = "" Then Continue For
                Dim lt As Integer = part.IndexOf("<"c)
                If lt >= 0 And part.EndsWith(">") Then
                    Dim address As String = part.Substring(lt + 1, part.Length - lt - 2).Trim()
                    Dim name As String = part.Substring(0, lt).Trim().Trim(""""c)
                    _items.Add(New Recipient(If(name = "", address, name), address))
                Else
                    _items.Add(New Recipient(part, part))
                End If
            Next
        End Sub
    End Class

    Public Class PropertyAccessor
        Public Const PR_SMTP_ADDRESS As String = "http://schemas.microsoft.com/mapi/proptag/0x39FE001E"
        Private ReadOnly _smtpAddress As String

        Public Sub New(ByVal smtpAddress As String)
            _smtpAddress = smtpAddress
        End Sub

        ''' <summary>Answers the SMTP address property; any other property is unknown.</summary>
        Public Function GetProperty(ByVal SchemaName As String) As Object
            If SchemaName = PR_SMTP_ADDRESS Then Return _smtpAddress
            ' Outlook reports an unknown property as a COMException, but here it is an
            ' ArgumentException, so a Catch for COMException won't see it.
            Throw New ArgumentException("The property """ & SchemaName & """ is unknown or cannot be found.")
        End Function
    End Class

    Public Class AddressEntry
        Public Sub New(ByVal address As String)
            Me.Address = address
        End Sub

        Public ReadOnly Property Address As String
        ''' <summary>Every entry here is an Internet address, never Exchange ("EX").</summary>
        Public ReadOnly Property Type As String = "SMTP"

        ''' <summary>Only Exchange entries have an Exchange user.</summary>
        Public Function GetExchangeUser() As ExchangeUser
            Return Nothing
        End Function
    End Class

    Public Class ExchangeUser
        Public Property PrimarySmtpAddress As String
    End Class

    Public Class Attachment
        Public Sub New(ByVal path As String)
            PathName = path
        End Sub

        Public ReadOnly Property PathName As String
    End Class

    Public Class Attachments
        Inherits Items(Of Attachment)

        ''' <summary>Attaches the file at Source, which must exist.</summary>
        Public Function Add(ByVal Source As Object, Optional ByVal Type As Object = Nothing, Optional ByVal Position As Object = Nothing, Optional ByVal DisplayName As Object = Nothing) As Attachment
            ' Type, Position and DisplayName are ignored here, while Outlook uses them. A missing
            ' file gives a FileNotFoundException here, where Outlook raises a COMException.
            If Not File.Exists(CStr(Source)) Then Throw New FileNotFoundException("Cannot find this file. Verify the path and file name are correct.", CStr(Source))
            Dim item As New Attachment(CStr(Source))
            _items.Add(item)
            Return item
        End Function
    End Class

    Public Class MailItem
        Private ReadOnly _app As Application
        Private _inspector As Inspector
        Private _htmlBody As String = "<html><head></head><body></body></html>"

        Public Sub New(ByVal application As Application)
            _app = application
            For Each account As Account In application.Session.Accounts
                SendUsingAccount = account
                Exit For
            Next
        End Sub

        Public Property [To] As String = ""
        Public Property Subject As String = ""
        Public Property BodyFormat As OlBodyFormat = OlBodyFormat.olFormatHTML
        Public Property Importance As OlImportance = OlImportance.olImportanceNormal
        Public Property SendUsingAccount As Account
        Public ReadOnly Property Attachments As New Attachments()
        Public ReadOnly Property Sent As Boolean

        ''' <summary>Like Outlook's editor, a body without a body element is put into a whole HTML
        ''' document.</summary>
        Public Property HTMLBody As String
            Get
                Return _htmlBody
            End Get
            Set(ByVal value As String)
                If value Is Nothing OrElse value.IndexOf("<body", StringComparison.OrdinalIgnoreCase) < 0 Then
                    value = "<html><head></head><body>" & value & "</body></html>"
                End If
                _htmlBody = value
            End Set
        End Property

        ''' <summary>
        ''' Each read parses To into a new collection, unlike Outlook's live Recipients: two reads
        ''' give different objects, and a change to To shows at once.
        ''' </summary>
        Public ReadOnly Property Recipients As Recipients
            Get
                Return New Recipients([To])
            End Get
        End Property

        ''' <summary>The message's Inspector; its window opens (and is announced to NewInspector)
        ''' only on Display.</summary>
        Public Function GetInspector() As Inspector
            If _inspector Is Nothing Then _inspector = New Inspector(Me)
            Return _inspector
        End Function

        ''' <summary>
        ''' Modal is ignored, so the window never opens modally, unlike Outlook's Display(True).
        ''' </summary>
        Public Sub Display(Optional ByVal Modal As Object = Nothing)
            _app.Inspectors.Open(GetInspector())
        End Sub

        ''' <summary>Raises ItemSend; unless a handler cancels, the message goes out and its window
        ''' closes.</summary>
        Public Sub Send()
            If _sent Then Throw New InvalidOperationException("The item has been moved or deleted.")
            If _app.OnItemSend(Me) Then Return
            _sent = True
            _app.SentItems.Add(Me)
            If _inspector IsNot Nothing Then _app.Inspectors.Close(_inspector)
        End Sub
    End Class

    Public Class Inspector
        Public Sub New(ByVal item As Object)
            CurrentItem = item
        End Sub

        Public ReadOnly Property CurrentItem As Object
    End Class

    ''' <summary>The open Inspectors, 1-based as in Outlook.</summary>
    Public Class Inspectors
        Inherits Items(Of Inspector)

        Public Event NewInspector As InspectorsEvents_NewInspectorEventHandler

        Default Public ReadOnly Property Item(ByVal Index As Object) As Inspector
            Get
                Return _items(CInt(Index) - 1)
            End Get
        End Property

        ''' <summary>Opens the Inspector's window, unless it is open already.</summary>
        Friend Sub Open(ByVal inspector As Inspector)
            If _items.Contains(inspector) Then Return
            _items.Add(inspector)
            RaiseEvent NewInspector(inspector)
        End Sub

        Friend Sub Close(ByVal inspector As Inspector)
            _items.Remove(inspector)
        End Sub
    End Class

End Namespace
