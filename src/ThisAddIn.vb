' An Outlook add-in that rewrites outgoing mail so its links can be tracked. Startup copies
' settings and user preferences into globals, then attaches Application_ItemSend. On each send,
' when the message window's ribbon toggle is on, AssignID collects the links in the HTML body and
' picks which to track from the user's option lists. It posts them as JSON to a web service and
' replaces each picked link with the ID URL the service returns, optionally adding a one-pixel
' image before </body>. AssignID returns 0 to let the send go on, 1 for an error and 2 to cancel
' outright.
Imports System.Xml
Imports System.Text.RegularExpressions
Imports System.Text
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Interop.Outlook
Imports Office = Microsoft.Office.Core
Imports System.Reflection


Partial Public Class ThisAddIn

    ''' <summary>
    ''' Holds a single double-quote character, used to build the href="..." text that is searched
    ''' for and replaced.
    ''' </summary>
    Dim quote As String = ControlChars.Quote

    ''' <summary>
    ''' The globals and preference and link files are loaded before the ItemSend handler is
    ''' attached, so a send never runs with them unset. An exception anywhere in the block leaves
    ''' the handler unattached, and no mail is then processed.
    ''' </summary>
    Private Sub ThisAddIn_Startup(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            gTimeZone = TimeZoneInfo.Local.StandardName
            gAppVersion = Assembly.GetExecutingAssembly().GetName().Version.ToString
            gOutlookVersion = GetOutlookVersion(Application.Version)

            ' A trailing slash is appended so the substring tests in AssignID match only URLs
            ' under the site path, not a longer host name that merely starts the same way.
            gRalsarexSite = My.Settings.RalsaRex_Site & "/"
            gWebRequestSite = My.Settings.WebRequest_Site
            gFeedbackSite = My.Settings.Feedback_Site
            gHelpSite = My.Settings.Help_Site
            gRequestTimeout = My.Settings.Request_Timeout
            Load_User_Preferences()

            ' The path ends with a directory separator so file names such as the two set below can
            ' be appended by plain concatenation.
            gUserAppPath = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "WebTracker2010") & IO.Path.DirectorySeparatorChar
            gUserLinksFilename = "userlinks.xml"
            gLogFilename = "webtracker.log"

            Load_User_Links()

            AddHandler Application.ItemSend, AddressOf Application_ItemSend
        Catch ex As Exception
            handleError(ex, "ThisAddIn", "ThisAddIn_Startup", "")
        End Try
    End Sub

    Private Sub ThisAddIn_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs)
        RemoveHandler Application.ItemSend, AddressOf Application_ItemSend
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, and setting it True stops Outlook from sending the item. Items that are not
    ''' mail pass through untouched.
    ''' </summary>
    Private Sub Application_ItemSend(ByVal Item As Object, ByRef Cancel As Boolean)
        If TypeOf Item Is Outlook.MailItem Then
            Dim objMail As Outlook.MailItem = Item
            Dim objInspector As Outlook.Inspector = objMail.GetInspector()
            ' Tracking runs only when the ribbon toggle for this message's inspector is checked. A
            ' message whose window never opened (an inline reply) has no ribbon, so it is not tracked.
            Dim objRibbon As myRibbon = Globals.Ribbons(objInspector).myRibbon
            If objRibbon Is Nothing OrElse objRibbon.ToggleButton1.Checked = False Then
                Exit Sub
            End If

            ' The debug log is cleared at the start of each send before dbg adds to it.
            gDebugLog = ""
            dbg("Log Started. (" & gTimeZone & ")")
            Dim idReturn As Integer = AssignID(Item)
            ' A result of 1 cancels the send only when the user preference gCancelSend is set;
            ' otherwise the mail goes out with its links unchanged. A result of 2 always cancels.
            If idReturn = 1 And gCancelSend = True Then
                MsgBox("Mail Send Cancelled due to errors, as per User Preference setting.", MsgBoxStyle.OkOnly, "Cancel Send")
                Cancel = True
            ElseIf idReturn = 2 Then
                Cancel = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Works on three slices of HTMLBody: the head before "&lt;body", the part from "&lt;body"
    ''' through the reply marker, and the quoted text after it. Only the middle slice is searched
    ''' and rewritten, and the three are joined again at the end. ArrayLists aryURL, arrayText,
    ''' arrayResolve and arrayReason stay index-aligned, one entry per distinct link.
    ''' </summary>
    Private Function AssignID(ByVal item As Object) As Integer

        Dim strURL As String
        Dim aryURL As New ArrayList
        Dim arrayText As New ArrayList
        Dim arrayResolve As New ArrayList
        Dim arrayReason As New ArrayList
        Dim aryFinalURL As New ArrayList
        Dim iPos As Integer
        Dim i As Integer
        Dim j As Integer
        Dim iStart As Integer
        Dim iEndTag As Integer
        Dim objMail As Outlook.MailItem = item
        aryURL.Clear()
        arrayText.Clear()
        arrayResolve.Clear()
        arrayReason.Clear()
        aryFinalURL.Clear()
        Dim newBodyPost As String
        Dim strMailBodyPre As String
        Dim strRecipient As String
        Dim UniqueID As Boolean
        Dim strPostString As String
        Dim strSubject As String
        Dim mResponse As String
        Dim lstHref As List(Of href)
        Dim mWebResponse As WebResponse_ID
        Dim mWebRequest As WebRequest_1
        Dim RegWord As System.Text.RegularExpressions.Regex
        Dim strStartHTML As String
        Dim strLinkList As String
        Dim myMatch As Match
        Dim sLinkText As String
        Dim sLinkURL As String
        Dim strFromField As String
        Dim msgResult As Integer
        Dim frmMsg As dlgMessage
        Dim msgOpt As Integer
        Try

            ' A recipient SMTP address and a sender address are both needed for the request. If
            ' either is missing, 1 is returned before the body is touched.
            strRecipient = GetSMTPAddress(objMail)
            If strRecipient = "" Then
                MsgBox("Recipient missing" & vbCrLf & "Links not resolved.", MsgBoxStyle.OkOnly, "Ralsarex")
                objMail = Nothing
                Return 1
            End If

            gUserEmailAddress = GetSenderEmailAddress(objMail)
            dbg("User Email Address: " & gUserEmailAddress)

            ' "ERROR" is treated like an empty address, as the value GetSenderEmailAddress gives
            ' when it fails.
            If gUserEmailAddress = "" Or gUserEmailAddress = "ERROR" Then
                MsgBox("Sender Email Address not available." & vbCrLf & "Links not resolved.", MsgBoxStyle.OkOnly, "Ralsarex")
                objMail = Nothing
                Return 1
            End If

            strSubject = objMail.Subject


            ' InStr is 1-based and returns 0 when the text is absent. The ">From:</span>" marker
            ' begins the quoted header of an earlier message, and text after it is not scanned.
            iEndTag = InStr(objMail.HTMLBody, "<body", CompareMethod.Text)
            iStart = InStr(objMail.HTMLBody, ">From:</span>", CompareMethod.Text)

            'Need to maximize speed.  The first step is to break apart the email into three segments:
            ' 1) Head, beginning to our magic word <body> tag
            ' 2) The section between the closing <body> and our 'From:' text
            ' 3) Everything after the "From:" which we won't need to process

            If iEndTag < 1 Then
                MsgBox("<body tag does not exist in email" & vbCrLf & vbCrLf & objMail.HTMLBody, MsgBoxStyle.OkOnly, "Ralsarex")
                objMail = Nothing
                Return 1
            End If

            ' Converts the 1-based position to a 0-based length. For example, iEndTag = 101 takes
            ' characters 0 to 99, so "<body" at index 100 starts the next slice.
            strMailBodyPre = objMail.HTMLBody.Substring(0, iEndTag - 1)

            ' When the marker is absent (0) or lies before "<body", the whole rest of the body is
            ' scanned. Otherwise the slice ends with the 13-character marker. For iEndTag = 101
            ' and iStart = 501, Substring(100, 413) spans indexes 100 to 512, and strFromField
            ' starts at 513.
            If iStart <= iEndTag Then
                newBodyPost = objMail.HTMLBody.Substring(iEndTag - 1)
                strFromField = ""
            Else
                newBodyPost = objMail.HTMLBody.Substring(iEndTag - 1, iStart - iEndTag + 13)
                strFromField = objMail.HTMLBody.Substring(iStart - 1 + 13)
            End If

            Dim strAnchorList As String = ""
            strPostString = ""
            Dim strPostTemp As String
            ' Only this copy is scanned for matches. newBodyPost itself is not altered by the
            ' replacement.
            strPostTemp = System.Text.RegularExpressions.Regex.Replace(newBodyPost, "<\/a>/", "</a>\r\n", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            ' The first alternative captures an anchor whose href begins with gUserScheme plus
            ' "//", or with gUserHostName, into the named groups url and text. The second
            ' alternative, gUserPattern, matches bare URLs and has no named groups. All three
            ' preference values are spliced in unescaped, so they act as regex fragments.
            RegWord = New System.Text.RegularExpressions.Regex("(<a\s[^>]*href=" & Chr(34) & "(?<url>((" & gUserScheme & "\/\/)|(" & gUserHostName & ")).*?)" & Chr(34) & ">(?<text>.*?)</a>)|" & gUserPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Dim matches As MatchCollection = RegWord.Matches(strPostTemp)
            dbg("Matches: " & matches.Count)

            For Each myMatch In matches
                sLinkText = ""
                sLinkURL = Trim(myMatch.Groups("url").Value)
                ' An empty url group means the match came from gUserPattern, so the whole matched
                ' text serves as both the URL and its text.
                If sLinkURL = "" Then
                    'The ELSE portion is effective when a URL has been hyperlinked using a sender's default Mail Client
                    sLinkURL = Trim(myMatch.Value)
                    sLinkText = sLinkURL
                Else
                    sLinkText = Trim(myMatch.Groups("text").Value)
                End If

                ' Links already pointing at gRalsarexSite are skipped, so mail that already
                ' carries IDs is not tracked twice.
                If InStr(1, sLinkURL, gRalsarexSite, CompareMethod.Text) <= 0 Then
                    ' strAnchorList keeps each URL between "~" marks for a case-insensitive
                    ' duplicate test. It is also used below to tell whether any link was found.
                    If InStr(strAnchorList, "~" & sLinkURL & "~", CompareMethod.Text) <= 0 Then
                        aryURL.Add(sLinkURL)
                        strAnchorList = strAnchorList & "~" & sLinkURL & "~"
                        ' Link text has inner tags stripped and &lt; and &gt; decoded before it is
                        ' sent as the href's text.
                        Dim strClean As String = System.Text.RegularExpressions.Regex.Replace(sLinkText, "<.*?>", "")
                        strClean = strClean.Replace("&lt;", "<").Replace("&gt;", ">")
                        arrayText.Add(strClean)
                        arrayResolve.Add("N")
                        arrayReason.Add("")
                    End If
                End If
            Next

            'End of MatchCollection
            RegWord = Nothing
            strPostTemp = Nothing

            ' With no links and no image to add, the mail is sent unchanged.
            If strAnchorList = "" And gInsertImage = False Then
                arrayText.Clear()
                arrayResolve.Clear()
                arrayReason.Clear()
                aryURL.Clear()
                objMail = Nothing
                Return 0
            End If

            ' In the default mode every link is tracked unless it contains a bypass entry as a
            ' substring, in which case it is marked "(User Option)". In track-listed-only mode a
            ' link is tracked only if it contains a track entry, so an empty track list tracks
            ' nothing.
            If gTrackLMOnly = False Then
                For i = 0 To aryURL.Count - 1
                    If m_listbypass.Count > 0 Then
                        strURL = aryURL(i)
                        j = m_listbypass.FindIndex(Function(p As lstOptions) InStr(strURL, p.weburl, CompareMethod.Text) <> 0)
                        If j <> -1 Then
                            arrayReason(i) = "(User Option)"
                        Else
                            arrayResolve(i) = "Y"
                        End If
                    Else
                        arrayResolve(i) = "Y"
                    End If
                Next
            ElseIf gTrackLMOnly = True Then
                If m_listtrack.Count > 0 Then
                    For i = 0 To aryURL.Count - 1
                        strURL = aryURL(i)
                        j = m_listtrack.FindIndex(Function(p As lstOptions) InStr(strURL, p.weburl, CompareMethod.Text) <> 0)
                        If j <> -1 Then
                            arrayResolve(i) = "Y"
                        End If
                    Next
                End If
            End If

            'Resolve Unique Id for each URL.  Weed out already processeed
            strLinkList = ""
            lstHref = New List(Of href)

            ' aryFinalURL and lstHref are filled in the same order. The response's hrefID list is
            ' paired with aryFinalURL by index below.
            For iPos = 0 To aryURL.Count - 1
                dbg("Resolve Link = " & arrayResolve(iPos).ToString & " .. " & aryURL.Item(iPos).ToString & " " & arrayReason.Item(iPos).ToString)
                If arrayResolve(iPos) = "Y" Then
                    strLinkList = strLinkList & vbCrLf & "     " & aryURL.Item(iPos).ToString
                    aryFinalURL.Add(aryURL.Item(iPos).ToString)
                    lstHref.Add(New href(arrayText.Item(iPos).ToString, aryURL.Item(iPos).ToString))
                End If
            Next

            arrayText.Clear()
            arrayResolve.Clear()
            arrayReason.Clear()
            aryURL.Clear()

            ' No link was chosen for tracking and no image is wanted, so the send proceeds
            ' unchanged.
            If strLinkList = "" And gInsertImage = False Then
                lstHref = Nothing
                objMail = Nothing
                strMailBodyPre = Nothing
                newBodyPost = Nothing
                strFromField = Nothing
                Return 0
            End If

            ' The user can review the chosen links; answering No returns 2, which cancels the
            ' send.
            If gVerifyLink = True Then
                If strLinkList <> "" Then
                    Dim mRtn As MsgBoxResult = MsgBox("The following Links have been identified:" & vbCrLf & strLinkList & vbCrLf & vbCrLf & "Okay to continue?", MsgBoxStyle.YesNo, "Ralsarex")
                    If mRtn = vbNo Then
                        lstHref = Nothing
                        objMail = Nothing
                        strMailBodyPre = Nothing
                        newBodyPost = Nothing
                        strFromField = Nothing
                        Return 2
                    End If
                End If
            End If

            mWebRequest = New WebRequest_1(gUserEmailAddress, strRecipient, strSubject, lstHref, gAppVersion, gOutlookVersion.ToString)
            Dim requestJSON As String = JSONHelper.Serialize(mWebRequest)
            lstHref = Nothing
            ' A failed serialization returns 1, leaving the body unchanged.
            If requestJSON Is Nothing Then
                objMail = Nothing
                strMailBodyPre = Nothing
                newBodyPost = Nothing
                strFromField = Nothing
                Return 1
            End If
            mWebRequest = Nothing

            dbg("Send Request")
            mResponse = Send_WebRequest(requestJSON, "send")
            ' In VB a String compared with = Nothing is also true for "", so an empty response
            ' counts as a failure too.
            If mResponse = Nothing Then
                objMail = Nothing
                strMailBodyPre = Nothing
                newBodyPost = Nothing
                strFromField = Nothing
                Return 1
            End If

            dbg("Evaluate Response")
            mWebResponse = JSONHelper.Deserialize(Of WebResponse_ID)(mResponse)

            If mWebResponse Is Nothing Then
                objMail = Nothing
                strMailBodyPre = Nothing
                newBodyPost = Nothing
                strFromField = Nothing
                Return 1
            End If


            msgOpt = 0
            dbg("Status: " & mWebResponse.status)
            ' Status 100 means success. Its dialog appears only when upgrade_level is above 0, and
            ' its result is ignored. Any other status shows the message and stops processing: OK
            ' or Cancel gives 1, while any other dialog result gives 2.
            Select Case mWebResponse.status
                Case 100
                    msgOpt = 0
                    If mWebResponse.upgrade_level > 0 Then
                        frmMsg = New dlgMessage
                        frmMsg.labMsgStyle.Text = mWebResponse.msg
                        frmMsg.labCriticalLevel.Text = mWebResponse.level
                        frmMsg.rtbMessage.Text = mWebResponse.verbiage
                        msgResult = frmMsg.ShowDialog()
                    End If
                Case Else
                    frmMsg = New dlgMessage
                    frmMsg.labMsgStyle.Text = mWebResponse.msg
                    frmMsg.labCriticalLevel.Text = mWebResponse.level
                    frmMsg.rtbMessage.Text = mWebResponse.verbiage
                    msgOpt = frmMsg.ShowDialog()
                    If msgOpt = DialogResult.OK Then
                        msgOpt = 1
                    ElseIf msgOpt = DialogResult.Cancel Then
                        msgOpt = 1
                    Else
                        msgOpt = 2
                    End If
            End Select

            If msgOpt <> 0 Then
                objMail = Nothing
                mWebResponse = Nothing
                strMailBodyPre = Nothing
                newBodyPost = Nothing
                strFromField = Nothing
                Return msgOpt
            End If

            ' The new site is saved without a trailing slash but kept in gRalsarexSite with one.
            ' The link skip and the image removal both test against gRalsarexSite.
            If mWebResponse.base_url <> gRalsarexSite Then
                My.Settings.RalsaRex_Site = mWebResponse.base_url
                My.Settings.Save()
                gRalsarexSite = mWebResponse.base_url & "/"
            End If

            Dim hrefElement As String
            Dim UriString As String

            Dim foundIndx As Integer
            Dim foundIndxHref As Integer
            Dim foundIndxCloseTag As Integer
            Dim foundIndxOpenTag As Integer

            ' With no hrefID list, no links are rewritten, but the image step still runs.
            If mWebResponse.hrefID Is Nothing Then
            Else
                ' hrefID(iPos) replaces aryFinalURL(iPos), so the service's list is expected to be
                ' in request order.
                For iPos = 0 To mWebResponse.hrefID.Count - 1
                    strURL = aryFinalURL(iPos)
                    hrefElement = mWebResponse.hrefID(iPos)

                    '2014-11-21 - Handle situations where an existing Ralsarex ID appears in the email
                    strStartHTML = "href=" & quote & strURL & quote
                    ' Quoted hrefs are replaced case-insensitively in two forms: the exact URL and
                    ' the URL with a trailing slash.
                    UriString = "href=" & Chr(34) & hrefElement.ToString & Chr(34)
                    newBodyPost = Replace(newBodyPost, strStartHTML, UriString, 1, -1, CompareMethod.Text)

                    strStartHTML = "href=" & quote & strURL & "/" & quote
                    UriString = "href=" & Chr(34) & hrefElement.ToString & Chr(34)
                    newBodyPost = Replace(newBodyPost, strStartHTML, UriString, 1, -1, CompareMethod.Text)

                    ' Further occurrences of the URL (case-sensitive) are then checked one by one.
                    ' A bare URL standing alone as text gets wrapped in a new anchor.
                    foundIndx = newBodyPost.IndexOf(strURL)
                    While foundIndx <> -1
                        Dim BeforeChar1 As String = newBodyPost.Substring(foundIndx - 1, 1)
                        Dim AfterChar1 As String = newBodyPost.Substring(foundIndx + Len(strURL), 1)
                        foundIndxCloseTag = InStr(foundIndx + strURL.Length, newBodyPost, "</a>", CompareMethod.Text)
                        foundIndxOpenTag = InStr(foundIndx + strURL.Length, newBodyPost, "<a ", CompareMethod.Text)
                        ' The search for " href=" starts a few characters before the match.
                        ' UniqueID ends False only when a "</a>" follows before the next "<a ",
                        ' that is, when the URL sits inside an anchor's text.
                        foundIndxHref = InStr(foundIndx - 7, newBodyPost, " href=", CompareMethod.Text)
                        If foundIndxHref < foundIndx And foundIndxHref > 0 Then
                            UniqueID = True
                        ElseIf foundIndxCloseTag > foundIndxOpenTag And foundIndxOpenTag > 0 Then
                            UniqueID = True
                        ElseIf foundIndxCloseTag = 0 And foundIndxOpenTag = 0 Then
                            UniqueID = True
                        ElseIf foundIndxCloseTag < foundIndxOpenTag And foundIndxCloseTag = 0 Then
                            UniqueID = True
                        Else
                            UniqueID = False
                        End If

                        If UniqueID = False Then
                            UriString = strURL
                        Else
                            If UniqueID = True Then
                                'Need to verify that we are substituting just the link and not some partial text of the link
                                If (BeforeChar1 = ">" Or BeforeChar1 = " ") And (AfterChar1 = "<" Or AfterChar1 = " ") Then
                                    UriString = "<a href=" & Chr(34) & hrefElement.ToString & Chr(34) & ">" & strURL & "</a>"
                                    newBodyPost = newBodyPost.Substring(0, foundIndx) & UriString & newBodyPost.Substring(foundIndx + Len(strURL))
                                    dbg("Replace: " & strURL)
                                Else
                                    UriString = strURL
                                    dbg("Bypass (" & BeforeChar1 & AfterChar1 & "): " & strURL)
                                End If
                            End If
                        End If

                        'Need to get to the next HREF with this value
                        foundIndx = newBodyPost.IndexOf(strURL, foundIndx + Len(UriString) - 1)
                    End While
                Next
            End If

            'Doing this here to save the time on a call to InsertImage
            dbg("Image")
            ' The quoted part after the marker is rejoined unchanged. The image removal below
            ' therefore covers it as well.
            newBodyPost = newBodyPost & strFromField
            strFromField = Nothing

            If gInsertImage = True Then
                ' Any existing image whose tag mentions gRalsarexSite is removed, so at most one
                ' image from the site remains after the insert.
                For Each match As Match In Regex.Matches(newBodyPost, "<img\s([^>]*)>", RegexOptions.IgnoreCase)
                    If InStr(1, match.Value, gRalsarexSite, CompareMethod.Text) > 0 Then
                        newBodyPost = Replace(newBodyPost, match.Value, "", 1, -1)
                        dbg("Remove Image")
                    End If
                Next

                ' The one-pixel image from emailPixel goes before the first lowercase "</body>".
                ' If none is found, no image is added.
                foundIndx = newBodyPost.IndexOf("</body>")
                dbg("Add Image: " & foundIndx.ToString)
                If foundIndx > 0 Then
                    newBodyPost = newBodyPost.Insert(foundIndx, "<img src=" & quote & mWebResponse.emailPixel & quote & " alt=" & Chr(34) & " " & Chr(34) & " width=" & Chr(34) & "1" & Chr(34) & " height=" & Chr(34) & "1" & Chr(34) & " >")
                End If

                dbg("Combine")
                ' Writing HTMLBody changes the outgoing message before Outlook continues the send.
                objMail.HTMLBody = strMailBodyPre & newBodyPost
            Else
                objMail.HTMLBody = strMailBodyPre & newBodyPost
            End If

            dbg("End Log")
            objMail = Nothing
            strMailBodyPre = Nothing
            newBodyPost = Nothing
            mWebResponse = Nothing
            Return 0


        Catch ex As Exception
            ' Any exception returns 1, which cancels the send only when gCancelSend is set.
            Call handleError(ex, "ThisAddIn", "AssignID", "")
            Return 1
        End Try

    End Function

End Class
