' Holds the add-in's shared global settings and the helpers that use them in Outlook: loading link
' definitions, building the link menu, inserting links into mail, finding addresses and posting to
' a web service. Load_User_Links reads the user's XML link file into the four module lists.
' Menu1_Populate turns m_listmenu into ribbon buttons whose Tag strings carry each link's data.
' Every button is wired to InsertLink_Click, which decodes the Tag and changes the HTML body of
' the active message. Load_User_Preferences and Load_User_Links must run before menus are built,
' because the builders read only the module-level state they fill.
Imports Microsoft.Office.Interop.Outlook
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.IO
Imports System.Xml
Imports System.Net
Imports System.Text
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices


Module modUtilities

    Public gLogFilePath As String
    Public gLogFilename As String
    Public gUserAppPath As String
    ''' <summary>
    ''' Appended straight onto gUserAppPath with no separator added, so gUserAppPath must already
    ''' end with a path separator.
    ''' </summary>
    Public gUserLinksFilename As String
    Public gUserEmailAddress As String
    Public gUserID As String
    Public gOrgID As String
    Public gRalsarexSite As String
    Public gFeedbackSite As String
    Public gWebRequestSite As String
    Public gHelpSite As String
    Public gTrackON As Boolean
    Public gTrackLMOnly As Boolean
    Public gCancelSend As Boolean
    Public gOutlookVersion As String
    Public gAppVersion As String
    Public gVerifyLink As Boolean
    Public gScheme As String
    Public gUserHostName As String
    Public gUserScheme As String
    Public gUserPattern As String
    Public gInsertImage As Boolean
    Public gReadingPane As Boolean
    ''' <summary>
    ''' Passed unchanged to WebRequest.Timeout, which counts in milliseconds.
    ''' </summary>
    Public gRequestTimeout As Integer
    Public gDebugLog As String
    Public connection_string As String = ""
    Public gTimeZone As String = ""

    ''' <summary>
    ''' Filled together by Load_User_Links: options and menu hold every link not in the "Ignore
    ''' Links" folder, track holds the tracked subset of those, and bypass holds untracked links
    ''' plus every "Ignore Links" entry.
    ''' </summary>
    Public m_listoptions As New List(Of lstOptions)
    Public m_listbypass As New List(Of lstOptions)
    Public m_listmenu As New List(Of lstOptions)
    Public m_listtrack As New List(Of lstOptions)
    Public m_datatable As Data.DataTable = New Data.DataTable("dtblAll")
    Public m_dataview As Data.DataView = New Data.DataView()
    Public m_linkseq As Integer
    Public m_folderseq As Integer
    Public m_DTRow As Integer
    Public m_parentnode As TreeNode
    Public bolLinkChanges As Boolean
    ''' <summary>
    ''' Read by Open_Link_Manager after the link dialog closes to decide whether open messages need
    ''' their menus rebuilt, and cleared again once that is done.
    ''' </summary>
    Public bolRefresh As Boolean = False

    Private Const PR_SMTP_ADDRESS As String = "http://schemas.microsoft.com/mapi/proptag/0x39FE001E"

    ''' <summary>
    ''' item is late-bound, so any object with a Recipients collection works; recipients are read in
    ''' collection order.
    ''' </summary>
    Public Function GetSMTPAddress(item) As String
        Dim SMTPAddress As String = ""
        Dim recips As Outlook.Recipients
        Dim recip As Outlook.Recipient
        Dim pa As Outlook.PropertyAccessor
        Try
            recips = CType(item.Recipients, Outlook.Recipients)
            For Each recip In recips
                pa = recip.PropertyAccessor
                ' Each recipient adds "Name<address>;", so two recipients give
                ' "A<addrA>;B<addrB>;" with a trailing semicolon.
                SMTPAddress = SMTPAddress & (recip.Name & "<" & pa.GetProperty(PR_SMTP_ADDRESS) & ">;")
            Next
            Return SMTPAddress

        Catch ex As Exception
            ' The log shows the recipients gathered before the failure, but the caller gets an
            ' empty string and no partial result.
            modErrorHandling.dbg(ex.Message & " (Recipients: " & SMTPAddress & ")")
            Return ""
        Finally
            recips = Nothing
            recip = Nothing
            pa = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Rebuilds all four link lists from the user link file. Clearing them first means a missing
    ''' file leaves every list empty instead of keeping the previous links.
    ''' </summary>
    Public Sub Load_User_Links()
        Try
            m_listoptions.Clear()
            m_listbypass.Clear()
            m_listmenu.Clear()
            m_listtrack.Clear()
            If Not File.Exists(gUserAppPath + gUserLinksFilename) Then
                Return
            End If
            Dim bolTrack As Boolean
            Dim xdoc As New XmlDocument
            ' With no resolver, the loader does not fetch DTDs or other external resources named
            ' in the file.
            xdoc.XmlResolver = Nothing
            xdoc.Load(gUserAppPath + gUserLinksFilename)

            Dim xnlName As XmlNodeList
            Dim xmlNode As XmlNode
            xnlName = xdoc.SelectNodes("userdata/userlinks/link")
            For Each xmlNode In xnlName
                ' CInt throws on a non-numeric linkid; the catch below then stops the load,
                ' leaving only the links read before the bad entry in the lists.
                Dim nLinkID As Integer = CInt(NodeValue(xmlNode.SelectSingleNode("linkid"), 0))
                Dim sName As String = NodeValue(xmlNode.SelectSingleNode("name"), "")
                Dim sWebURL As String = NodeValue(xmlNode.SelectSingleNode("weburl"), "")
                Dim sLinkType As String = NodeValue(xmlNode.SelectSingleNode("linktype"), "")
                Dim sLinkFolder As String = NodeValue(xmlNode.SelectSingleNode("linkfolder"), "")
                Dim sImageFilename As String = NodeValue(xmlNode.SelectSingleNode("imagefilename"), "")
                Dim sImageAltText As String = NodeValue(xmlNode.SelectSingleNode("imagealttext"), "")
                Dim sText As String = NodeValue(xmlNode.SelectSingleNode("linktext"), "")
                ' Lower-cased so "True" and "TRUE" also count, and any other value, or a missing
                ' node, means untracked.
                Dim strTrackLink As String = LCase(NodeValue(xmlNode.SelectSingleNode("tracklink"), "false"))
                bolTrack = False
                If strTrackLink = "true" Then bolTrack = True
                If sText = "" Then
                    ' A link with no display text shows its URL instead.
                    sText = sWebURL
                End If
                ' An "Ignore Links" entry goes to bypass even when it is tracked, and an untracked
                ' link in a normal folder lands in both bypass and the main lists.
                If Not bolTrack Or sLinkFolder = "Ignore Links" Then
                    'add items that cant be tracked to listbypass
                    m_listbypass.Add(New lstOptions(sText, nLinkID, sWebURL, sLinkFolder, sLinkType, sImageFilename, sImageAltText, sName, False))
                End If
                Select Case sLinkFolder
                    Case "Ignore Links"
                    ' Each list gets its own lstOptions object, so changing an entry in one list
                    ' does not change the others.
                    Case Else
                        m_listoptions.Add(New lstOptions(sText, nLinkID, sWebURL, sLinkFolder, sLinkType, sImageFilename, sImageAltText, sName, bolTrack))
                        If bolTrack Then m_listtrack.Add(New lstOptions(sText, nLinkID, sWebURL, sLinkFolder, sLinkType, sImageFilename, sImageAltText, sName, bolTrack))
                        m_listmenu.Add(New lstOptions(sText, nLinkID, sWebURL, sLinkFolder, sLinkType, sImageFilename, sImageAltText, sName, bolTrack))
                End Select

            Next
            xdoc = Nothing
            xnlName = Nothing
        Catch ex As Exception
            handleError(ex, "modUtilities", "Load_User_Links", "")
        End Try
    End Sub

    ''' <summary>
    ''' Keeps a timestamped copy of a file next to the original. Only the text before the first dot
    ''' is kept and ".xml" is always added, so "links.v2.xml" becomes "links &lt;yyyyMMdd
    ''' HHmmss_fff&gt;.xml".
    ''' </summary>
    Public Sub SaveFile(ByVal pfilepath As String)
        Try
            Dim myfile As System.IO.FileInfo = New System.IO.FileInfo(pfilepath)
            Dim myDateTime As String = Date.Now.ToString("yyyyMMdd HHmmss_fff")
            Dim sext As String = ".xml"

            Dim newname As String = System.IO.Path.Combine(myfile.DirectoryName, myfile.Name.Split(".")(0) & " " & myDateTime & sext)
            ' An existing copy with the same name is overwritten, and any failure is silently
            ' ignored.
            myfile.CopyTo(newname, True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the node's InnerText, or defaultValue when the node is Nothing. An element that
    ''' exists but is empty returns "" and not the default.
    ''' </summary>
    Public Function NodeValue(ByVal node As XmlNode, ByVal defaultValue As [String]) As [String]
        If node IsNot Nothing Then
            Dim sValue As String = node.InnerText()
            Return If(sValue Is Nothing, defaultValue, sValue)
        Else
            Return defaultValue
        End If
    End Function
    ''' <summary>
    ''' POSTs postData as the single form field "data" to gWebRequestSite + "/api/" + reqType and
    ''' returns the response body. On a non-OK status or any error it returns Nothing, so callers
    ''' must check for Nothing.
    ''' </summary>
    Public Function Send_WebRequest(ByVal postData As String, Optional ByVal reqType As String = "send") As String
        Try
            Dim request As WebRequest = WebRequest.Create(gWebRequestSite + "/api/" + reqType)
            request.Method = "POST"
            ' postData is not URL-encoded here, so callers must encode any characters that form
            ' encoding treats specially, such as "&", "+" or "=".
            Dim byteArray As Byte() = System.Text.Encoding.UTF8.GetBytes("data=" + postData)
            request.ContentType = "application/x-www-form-urlencoded"
            request.ContentLength = byteArray.Length
            ' Setting Proxy to Nothing sends the request directly, bypassing any configured proxy.
            request.Proxy = Nothing
            request.Timeout = gRequestTimeout

            Dim dataStream As Stream = request.GetRequestStream()
            dataStream.Write(byteArray, 0, byteArray.Length)
            dataStream.Close()

            Dim status As String = "ERROR"
            Dim responseFromServer As String = ""

            ' Get the response.
            Using response As WebResponse = request.GetResponse()
                ' Display the status.
                status = CType(response, HttpWebResponse).StatusDescription
                ' The test compares the status text, not the numeric code. HttpWebResponse throws
                ' on error status codes, so those cases reach the catch block.
                Select Case status
                    Case "OK"  'success
                        ' Get the stream containing content returned by the server. 
                        dataStream = response.GetResponseStream()
                        ' Open the stream using a StreamReader for easy access.
                        Using reader As New StreamReader(dataStream)
                            ' Read the content.
                            responseFromServer = reader.ReadToEnd()
                        End Using
                        dataStream.Close()
                        Return responseFromServer
                    Case Else
                        Return Nothing
                End Select
            End Using
        Catch ex As Exception
            handleError(ex, "modUtilities", "Send_Webrequest", "")
            Return Nothing
        End Try
    End Function
    Public Function GenerateGUID() As String
        Dim sGUID As String
        ' Returns the standard hyphenated 36-character form in upper case.
        sGUID = UCase(Guid.NewGuid.ToString())
        Return sGUID
    End Function
    ''' <summary>
    ''' Maps an Outlook version string to a release year using the text up to one character past the
    ''' first dot. For "14.0.4760", InStr gives 3, Left takes 4 characters, "14.0", and the result
    ''' is 2010. An unlisted version, or a string with no dot, returns 0.
    ''' </summary>
    Public Function GetOutlookVersion(ByVal sversion As String) As Integer
        Select Case Left(sversion, InStr(1, sversion, ".") + 1)
            Case "7.0"
                Return 1997
            Case "8.0"
                Return 1998
            Case "9.0"
                Return 2000
            Case "10.0"
                Return 2002
            Case "11.0"
                Return 2003
            Case "12.0"
                Return 2007
            Case "14.0"
                Return 2010
            Case Else
                Return 0
        End Select
    End Function
    ''' <summary>
    ''' Returns the current user's primary SMTP address for an Exchange ("EX") entry. Otherwise it
    ''' returns the sender argument if given, or else the session user's Address. Any exception,
    ''' such as GetExchangeUser returning Nothing, gives the string "ERROR" instead of throwing.
    ''' </summary>
    Public Function OBSGetSenderSMTPAddress(Optional ByVal sender As String = "") As String
        Try
            Dim Addr As Outlook.AddressEntry = Globals.ThisAddIn.Application.Session.CurrentUser.AddressEntry
            If Not Addr Is Nothing AndAlso Addr.Type = "EX" Then
                Return Globals.ThisAddIn.Application.Session.CurrentUser.AddressEntry. _
                    GetExchangeUser.PrimarySmtpAddress
            Else
                If sender = "" Then
                    Return Globals.ThisAddIn.Application.Session.CurrentUser.Address
                Else
                    Return sender
                End If
            End If
        Catch ex As Exception
            Return "ERROR"
        End Try
    End Function
    ''' <summary>
    ''' Builds a readable multi-line report with one block per account, ending with its type name.
    ''' On failure the returned text starts with "Account error - " instead of throwing, so callers
    ''' cannot tell the two apart by type.
    ''' </summary>
    Public Function GetAccountInfo() As String
        Try
            Dim Accounts As Outlook.Accounts = Globals.ThisAddIn.Application.ActiveExplorer.Session.Accounts
            Dim sb As New StringBuilder
            For Each Account As Outlook.Account In Accounts
                sb.AppendFormat("Account:" & vbNewLine)
                sb.AppendFormat("DisplayName: {0}" & vbNewLine, Account.DisplayName)
                sb.AppendFormat("UserName: {0}" & vbNewLine, Account.UserName)
                sb.AppendFormat("SmtpAddress: {0}" & vbNewLine, Account.SmtpAddress)
                sb.Append("AccountType: ")
                Select Case Account.AccountType
                    Case OlAccountType.olExchange
                        sb.AppendLine("Exchange")
                    Case OlAccountType.olHttp
                        sb.AppendLine("Http")
                    Case OlAccountType.olImap
                        sb.AppendLine("Imap")
                    Case OlAccountType.olOtherAccount
                        sb.AppendLine("Other")
                    Case OlAccountType.olPop3
                        sb.AppendLine("Pop3")
                    Case Else
                        sb.AppendLine("Unknown")
                End Select

            Next
            Return sb.ToString
        Catch ex As Exception
            Return "Account error - " & ex.Message
        End Try
    End Function

    Public Function ExtractEmailAddress(ByVal pstr As String) As String

        Try
            ' Finds address-like runs of word characters around an "@" with at least one dotted
            ' suffix. Each candidate is then checked with IsValidEmailAddress, and the first that
            ' passes is returned, or "" if none does.
            Dim pattern As String = "\w+([-+.]\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*"
            Dim rgx As New Regex(pattern, RegexOptions.IgnoreCase)
            Dim matches As MatchCollection = rgx.Matches(pstr)
            For Each match As Match In matches
                If IsValidEmailAddress(match.Value) Then
                    Return match.Value
                End If
            Next
            Return ""
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Function IsValidEmailAddress(ByVal email As String) As Boolean

        Try
            Dim emailPattern As String = "^(?<user>[^@]+)@(?<host>.+)$"
            Dim emailExpression As New Regex(emailPattern)

            Dim match As Match = emailExpression.Match(email)
            If match.Success Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the SMTP address of the first account the collection enumerates, releasing that
    ''' account's COM object before returning. "ERROR" marks no accounts or a failure, and each
    ''' outcome is written to the debug log.
    ''' </summary>
    Public Function GetDefaultAccount() As String
        Try

            Dim Accounts As Outlook.Accounts = Globals.ThisAddIn.Application.ActiveExplorer.Session.Accounts

            If Accounts.Count > 0 Then
                For Each Account As Outlook.Account In Accounts
                    Dim sSendBy As String = Account.SmtpAddress
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(Account)
                    modErrorHandling.dbg("Default Account: " & sSendBy)
                    Return sSendBy
                Next
                ' Reached only when Count was positive but enumeration produced no account.
                modErrorHandling.dbg("Default Account missing")
                Return "ERROR"
            Else
                modErrorHandling.dbg("Account list = 0")
                Return "ERROR"
            End If

        Catch ex As Exception
            modErrorHandling.dbg("Default Account error - " & ex.Message)
            Return "ERROR"
        End Try
    End Function

    ''' <summary>
    ''' Chooses the sender address in this order: the default account when no send account is set,
    ''' then the send account's SmtpAddress, then an address pulled from its DisplayName, else "".
    ''' Note that the default-account path can pass "ERROR" through.
    ''' </summary>
    Public Function GetSenderEmailAddress(ByVal item) As String
        Try
            If item.SendUsingAccount Is Nothing Then
                modErrorHandling.dbg("Get Default Account")
                Return GetDefaultAccount()
            ElseIf item.SendUsingAccount.SmtpAddress <> "" Then
                Return item.SendUsingAccount.SmtpAddress
            ElseIf item.SendUsingAccount.DisplayName <> "" Then
                Dim sAddress As String = ExtractEmailAddress(item.SendUsingAccount.DisplayName)
                Return sAddress
            Else
                Return ""
            End If
        Catch ex As Exception
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' Searches only the direct children of the tree's first root node, comparing Text exactly and
    ''' case-sensitively, and returns the first match. An empty tree throws inside the Try and
    ''' returns Nothing.
    ''' </summary>
    Public Function GetNodeByText(ByVal ptext As String, ByVal ptvw As TreeView) As TreeNode
        Dim mynode As TreeNode
        Try
            For Each mynode In ptvw.Nodes(0).Nodes
                If mynode.Text = ptext Then
                    Return mynode
                End If
            Next
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Builds the link-matching regex from gUserScheme and gUserHostName. A match starts with a
    ''' scheme such as "http:" plus "//", or with the host word plus a dot, followed by one name
    ''' label, a dot, and a run of URL characters.
    ''' </summary>
    Public Function uGetPattern() As String
        Dim strChars As String
        If gTrackLMOnly Then
            ' In Link-Manager-only mode the user's scheme and host settings are overwritten in the
            ' globals with the defaults, not just ignored for this call.
            gUserScheme = "[A-Za-z]+:"
            gUserHostName = "www"
        Else
            If gUserScheme = "" Then gUserScheme = "[A-Za-z]+:"
            If gUserHostName = "" Then gUserHostName = "www"
        End If
        ' Characters allowed after the first dot; the backslashes keep regex metacharacters
        ' literal inside the character class.
        strChars = "a-zA-Z0-9/;\?&=:\-_\$\+!\*'\(\|\\~\[\]#%\."
        Return "((" & gUserScheme & "\/\/)|(" & gUserHostName & "\.))[a-zA-Z0-9_-]+\.[" & strChars & "]+"
    End Function

    ''' <summary>
    ''' Treats Nothing and any value whose ToString is empty, which includes DBNull.Value, as
    ''' missing and returns NullValue.
    ''' </summary>
    Public Function uIfNull(ByVal objValue As Object, ByVal NullValue As String) As String
        If IsNothing(objValue) Then
            Return NullValue
        ElseIf objValue.ToString() = "" Then
            Return NullValue
        Else
            Return objValue.ToString()
        End If
    End Function

    Public Function uEncodeXML(ByVal val As String) As String
        ' Replaces <, >, &, " and ' with XML entities.
        Return System.Security.SecurityElement.Escape(val)
    End Function
    ''' <summary>
    ''' Rebuilds a ribbon menu from m_listmenu. Links with no folder become top-level buttons. Each
    ''' folder becomes a dynamic submenu that starts with an "All Links" button. An empty list
    ''' yields a single button that opens the Link Manager.
    ''' </summary>
    Public Sub Menu1_Populate(ByVal mnu As Microsoft.Office.Tools.Ribbon.RibbonMenu)
        Dim sFolder As String = ""
        Dim m_group As Microsoft.Office.Tools.Ribbon.RibbonMenu = Nothing
        Dim btn As Microsoft.Office.Tools.Ribbon.RibbonButton
        Try
            mnu.Items.Clear()

            If m_listmenu.Count = 0 Then
                btn = CreateRibbonButton
                With btn
                    .Label = "Add links in Link Manager"
                    .Tag = "LM~~~~"
                    .ScreenTip = "Add links in Link Manager"
                    .OfficeImageId = "FileLinksToFiles"
                    .ShowImage = True
                End With
                mnu.Items.Add(btn)
                Return
            End If
            For Each opt As lstOptions In m_listmenu
                Select Case opt.linkfolder
                    ' Top-level buttons get a descriptive ScreenTip; buttons inside folders get an
                    ' empty one.
                    Case ""
                        btn = CreateRibbonButton
                        With btn
                            .Label = opt.Name.ToString
                            ' Fields are joined with "~" and split on "~" in InsertLink_Click, so
                            ' a URL, text or file name that contains "~" shifts the later fields.
                            .Tag = "LNK~" & opt.weburl.ToString & "~" & opt.linktext.ToString & "~" & opt.imagefileName.ToString & "~" & opt.imagealttext.ToString & "~" & opt.linktype.ToString & "~"
                            Select Case opt.linktype
                                Case "Image"
                                    .ScreenTip = "Insert Image"
                                    ' Tracked and untracked links use different icons, so users
                                    ' can tell the two apart in the menu.
                                    If opt.tracklink Then
                                        .Image = My.Resources.image_16
                                    Else
                                        .Image = My.Resources.imagex_16
                                    End If
                                Case "Attachment"
                                    .ScreenTip = "Insert Attachment"
                                    .OfficeImageId = "AppointmentAttachment"
                                Case Else
                                    .ScreenTip = "Insert Link"
                                    If opt.tracklink Then
                                        .Image = My.Resources.text_16
                                    Else
                                        .Image = My.Resources.textx_16
                                    End If
                            End Select
                            .ShowImage = True
                        End With
                        mnu.Items.Add(btn)
                    Case Else
                        ' A new submenu starts whenever the folder differs from the previous
                        ' entry's. Entries of one folder must therefore be adjacent in m_listmenu,
                        ' or that folder appears as more than one submenu.
                        If sFolder <> opt.linkfolder Then

                            m_group = CreateRibbonMenu()
                            With m_group
                                .Label = opt.linkfolder
                                .Tag = "GROUP"
                                .ScreenTip = ""
                                .Image = My.Resources.folder_light_16
                                .ShowImage = True
                                .Dynamic = True
                            End With
                            mnu.Items.Add(m_group)

                            Dim btnAll As Microsoft.Office.Tools.Ribbon.RibbonButton = CreateRibbonButton
                            With btnAll
                                .Label = "All Links"
                                ' Only the folder name is packed here; the click handler looks up
                                ' that folder's links in m_listmenu when clicked, so the links are
                                ' not copied into the Tag.
                                .Tag = "ALL~" & opt.linkfolder
                                .ScreenTip = "Insert all Links for folder"
                                .OfficeImageId = ""
                                .ShowImage = False
                            End With

                            m_group.Items.Add(btnAll)
                            sFolder = opt.linkfolder
                        End If
                        Dim btn1 As Microsoft.Office.Tools.Ribbon.RibbonButton = CreateRibbonButton
                        With btn1
                            .Label = opt.Name.ToString
                            .Tag = "LNK~" & opt.weburl.ToString & "~" & opt.linktext.ToString & "~" & opt.imagefileName.ToString & "~" & opt.imagealttext.ToString & "~" & opt.linktype.ToString & "~"
                            Select Case opt.linktype
                                Case "Image"
                                    .ScreenTip = ""
                                    If opt.tracklink Then
                                        .Image = My.Resources.image_16
                                    Else
                                        .Image = My.Resources.imagex_16
                                    End If
                                Case "Attachment"
                                    .ScreenTip = ""
                                    .OfficeImageId = "AppointmentAttachment"
                                Case Else
                                    .ScreenTip = ""
                                    If opt.tracklink Then
                                        .Image = My.Resources.text_16
                                    Else
                                        .Image = My.Resources.textx_16
                                    End If
                            End Select
                            .ShowImage = True
                        End With
                        ' Guard for a folder entry reached before any submenu exists; with the
                        ' check above, m_group is set before any folder button needs it.
                        If Not m_group Is Nothing Then
                            m_group.Items.Add(btn1)
                        End If
                End Select
            Next

        Catch ex As Exception
            handleError(ex, "modUtilities", "Menu1_Populate", "")
        End Try
    End Sub

    ''' <summary>
    ''' Every button built here is wired to InsertLink_Click, so the Tag prefix alone decides what a
    ''' click does.
    ''' </summary>
    Private Function CreateRibbonButton() As Microsoft.Office.Tools.Ribbon.RibbonButton
        Dim button As Microsoft.Office.Tools.Ribbon.RibbonButton
        button = Globals.Factory.GetRibbonFactory().CreateRibbonButton
        AddHandler button.Click, AddressOf InsertLink_Click
        Return button
    End Function
    Private Function CreateRibbonDropDownItem() As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem
        Dim item As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem
        item = Globals.Factory.GetRibbonFactory().CreateRibbonDropDownItem
        Return item
    End Function
    ''' <summary>
    ''' Submenus get no click handler; only the buttons inside them respond.
    ''' </summary>
    Private Function CreateRibbonMenu() As Microsoft.Office.Tools.Ribbon.RibbonMenu
        Dim menu As Microsoft.Office.Tools.Ribbon.RibbonMenu
        menu = Globals.Factory.GetRibbonFactory().CreateRibbonMenu
        Return menu
    End Function
    ''' <summary>
    ''' Visits every open inspector holding an unsent MailItem. With track_btn True it sets that
    ''' message's track toggle to gTrackON; otherwise it rebuilds the message's link menu from
    ''' m_listmenu. Inspectors are indexed from 1.
    ''' </summary>
    Public Sub Update_Inspectors(ByVal track_btn As Boolean)
        If Globals.ThisAddIn.Application.Inspectors.Count = 0 Then Exit Sub
        Dim Inspectors As Outlook.Inspectors
        Try
            Inspectors = Globals.ThisAddIn.Application.Inspectors
            Dim numInspectors As Integer = Inspectors.Count
            modErrorHandling.dbg("Refresh Menu Count = " & numInspectors.ToString)
            If numInspectors > 0 Then
                Dim j As Integer = 0
                Dim bolApply As Boolean = True
                Dim ribbons As WebTracker2010.ThisRibbonCollection = Nothing
                Dim Inspector As Outlook.Inspector = Nothing
                Dim item As Outlook.MailItem = Nothing
                Dim i As Integer
                For i = 1 To numInspectors
                    Inspector = Inspectors.Item(i)
                    item = TryCast(Inspector.CurrentItem, Outlook.MailItem)
                    If Not item Is Nothing Then
                        If Not item.Sent Then
                            ribbons = Globals.Ribbons(Inspector)
                            modErrorHandling.dbg("Message " & numInspectors.ToString & " refresh Menu")
                            If track_btn Then
                                j = j + 1
                                ' The question is asked once, on the first unsent message, and
                                ' only when more than one inspector is open. The answer then
                                ' applies to that message and every later one.
                                If j = 1 And numInspectors > 1 Then
                                    If MessageBox.Show("Would you like to apply the Track change to all Open messages?", "Ralsarex", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.Yes Then
                                        bolApply = True
                                    Else
                                        bolApply = False
                                    End If
                                End If
                                If bolApply = True Then
                                    ribbons.myRibbon.ToggleButton1.Checked = gTrackON
                                End If
                            Else
                                Menu1_Populate(ribbons.myRibbon.Menu1)
                            End If
                        End If
                    End If
                    item = Nothing
                Next
                Inspector = Nothing
                ribbons = Nothing
            End If
        Catch ex As Exception
            handleError(ex, "modUtilities", "Update_Inspectors", "")
        End Try
        Inspectors = Nothing
        ' Cleared here so a pending refresh request is not repeated by Open_Link_Manager.
        bolRefresh = False
    End Sub
    ''' <summary>
    ''' Shows the link dialog modally. If bolRefresh was set to True while the dialog was open, the
    ''' menus in open messages are rebuilt.
    ''' </summary>
    Public Sub Open_Link_Manager()
        Dim frmlm As New frmLinks
        frmlm.ShowDialog()
        If bolRefresh = True Then
            Update_Inspectors(False)
        End If
        bolRefresh = False
    End Sub
    ''' <summary>
    ''' Maps tracked/untracked and Image/other to fixed indices: tracked Image 1, tracked other 0,
    ''' untracked Image 9, untracked other 8.
    ''' </summary>
    Public Function GetImageIndex(ByVal tracklink As Boolean, ByVal linktype As String) As Integer
        If tracklink = True Then
            If linktype = "Image" Then
                Return 1
            Else
                Return 0
            End If
        Else
            If linktype = "Image" Then
                Return 9
            Else
                Return 8
            End If
        End If
    End Function
    ''' <summary>
    ''' Sets the user's preferences from My.Settings, and the link pattern that follows from them.
    ''' </summary>
    Public Sub Load_User_Preferences()
        gTrackON = My.Settings.Track_ON
        gTrackLMOnly = My.Settings.Track_LMOnly
        gCancelSend = My.Settings.Cancel_Send
        gVerifyLink = My.Settings.Verify_Link
        gInsertImage = My.Settings.Insert_Image
        gUserScheme = My.Settings.User_Scheme
        gUserHostName = My.Settings.User_HostName
        ' Must run after the scheme and host are loaded, because uGetPattern reads them and may
        ' replace them with defaults.
        gUserPattern = uGetPattern()
    End Sub
    Public Sub InsertLink_Click(ByVal sender As Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs)
        Try
            ' Tags are "LM~~~~", "LNK~url~text~image~alt~type~" or "ALL~folder", as Menu1_Populate packs them.
            Dim aTag() As String = Split(e.Control.Tag, "~")
            ' An unknown prefix does nothing. A "LNK" tag with fewer than six fields throws, and
            ' the error goes to handleError.
            Select Case aTag(0)
                Case "LM"
                    Open_Link_Manager()
                Case "LNK"
                    InsertLink(aTag(1), aTag(2), aTag(3), aTag(4), aTag(5))
                Case "ALL"
                    For Each opt As lstOptions In m_listmenu
                        ' Links are inserted in list order, one InsertLink call each, so each new
                        ' link lands before "</body>" after the one before it.
                        If opt.linkfolder = aTag(1) Then InsertLink(opt.weburl, opt.linktext, opt.imagefileName, opt.imagealttext, opt.linktype)
                    Next
            End Select
        Catch ex As Exception
            handleError(ex, "modUtilities", "InsertLink_Click", "")
        End Try
    End Sub
    ''' <summary>
    ''' Requires the active inspector to hold a MailItem. An attachment is added from url as a file
    ''' path with no HTML change. Otherwise the text, or an img tag for images, is wrapped in an
    ''' anchor, with values inserted into the HTML unescaped.
    ''' </summary>
    Private Sub InsertLink(ByVal url As String, ByVal text As String, ByVal image As String, ByVal alt As String, ByVal linktype As String)
        Dim objMail As Outlook.MailItem = Globals.ThisAddIn.Application.ActiveInspector().CurrentItem
        Dim sHtml As String = text
        Select Case linktype
            Case "Attachment"
                objMail.Attachments.Add(url)
                Return
            Case "Image"
                sHtml = "<img src=""" & image & """ alt=""" & alt & """>"
        End Select
        sHtml = "<a href=""" & url & """>" & sHtml & "</a>"
        ' Goes in before the last "</body>", or at the end where there is none.
        Dim iPos As Integer = InStrRev(objMail.HTMLBody, "</body>", , CompareMethod.Text)
        If iPos > 0 Then
            objMail.HTMLBody = objMail.HTMLBody.Insert(iPos - 1, sHtml)
        Else
            objMail.HTMLBody = objMail.HTMLBody & sHtml
        End If
    End Sub


End Module
