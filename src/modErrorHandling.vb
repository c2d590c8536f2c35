' Collects diagnostic text and reports failures: dbg appends timestamped lines to the shared
' gDebugLog string, handleError shows a modal dialog filled by uGetDetail, uGetDiagnostics renders
' system, log and account data as an HTML fragment, and uLogRecord appends a tilde-delimited line
' to a file. gDebugLog ties them together, because whatever dbg logged before an error appears in
' both the dialog text and the HTML log table. Every routine swallows its own failures, so
' reporting an error never raises a new one to the caller.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text

Module modErrorHandling

    ''' <summary>
    ''' Each entry is the timestamp, three spaces, the message and a newline. The timestamp is
    ''' year-month-day with 24-hour time to the millisecond, so entries read in order.
    ''' </summary>
    Public Sub dbg(ByVal message As String)
        On Error GoTo EH
        '**************************************************************************************
        '*******This function adds each message to the gDebugLog string in the format 
        '*******Date time message
        '*******After each new message a new line is added
        '***************************************************************************************
        Dim timenow As String = System.DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff")
        gDebugLog += timenow & "   " & message & vbNewLine
        Exit Sub
' The empty handler discards any failure so that logging never interrupts the caller.
EH:

    End Sub

    ''' <summary>
    ''' Passes e.ToString for the detail so the stack trace is included, while the label shows only
    ''' e.Message. The dialog blocks until the user closes it.
    ''' </summary>
    Public Sub handleError(ByVal e As Exception, ByVal pobject As String, ByVal pproc As String, Optional ByVal paddtl As String = "")
        On Error GoTo EH
        '***************************************************************************************
        '*******This functions presents the "There was an error on your machine..." dialog box.  It calls the uGetDetail
        '*******function to get information about your machine at the time of the error.
        '****************************************************************************************
        Dim dlg As New DialogError
        dlg.txtDetail.Text = uGetDetail(pobject, pproc, e.ToString, paddtl, e)
        dlg.labError.Text = e.Message
        dlg.ShowDialog()
        Exit Sub

EH:
        ' If building or showing the dialog fails, a plain message box still tells the user that
        ' something went wrong.
        MsgBox("Exception encountered.  Notify Support", , "Ralsarex")
    End Sub

    ''' <summary>
    ''' Builds a tab-aligned plain-text report in blank-line-separated sections: environment,
    ''' application and host versions, exception, caller names, full exception text, then the
    ''' optional extras.
    ''' </summary>
    Private Function uGetDetail(ByVal pobject As String, ByVal pproc As String, ByVal pdetail As String, ByVal paddtl As String, ByVal e As Exception) As String
        ' Starts as ERROR so that a failure on the first assignment still returns a marker; later
        ' failures return the partial report.
        Dim LocalDebugDetail As String = "ERROR"
        Try
            'Gather up details of the error to display to the user when 
            'the handleError function is called.
            LocalDebugDetail = "Date and Time: " & vbTab & vbTab & Now().ToString("yyyy-MM-dd HH:mm:ss") & " (" & gTimeZone & ")" & vbNewLine
            LocalDebugDetail += "Machine Name: " & vbTab & vbTab & Environment.MachineName & vbNewLine
            LocalDebugDetail += "Computer Info: " & vbTab & vbTab & My.Computer.Info.OSFullName & vbNewLine
            LocalDebugDetail += "Operating System: " & vbTab & Environment.OSVersion.ToString & vbNewLine
            LocalDebugDetail += "Current User: " & vbTab & vbTab & Environment.UserName & vbNewLine & vbNewLine

            LocalDebugDetail += "Application Name: " & vbTab & My.Application.Info.ProductName & vbNewLine
            LocalDebugDetail += "Application Version: " & vbTab & My.Application.Info.Version.ToString & vbNewLine
            LocalDebugDetail += "Outlook Version: " & vbTab & Globals.ThisAddIn.Application.Version & vbNewLine
            LocalDebugDetail += "Processor: " & vbTab & vbTab & Environment.GetEnvironmentVariable("PROCESSOR_ARCHITECTURE") & vbNewLine & vbNewLine

            LocalDebugDetail += "Exception Source: " & vbTab & e.Source & vbNewLine
            LocalDebugDetail += "Exception Type: " & vbTab & e.GetType.ToString & vbNewLine
            LocalDebugDetail += "Exception Error: " & vbTab & e.Message & vbNewLine & vbNewLine

            LocalDebugDetail += "Object: " & vbTab & vbTab & pobject & vbNewLine
            LocalDebugDetail += "Procedure: " & vbTab & vbTab & pproc & vbNewLine & vbNewLine

            LocalDebugDetail += "Exception Details:" & vbNewLine & "------------------------" & vbNewLine & pdetail & vbNewLine

            ' The additional-info and log sections are left out entirely when their text is empty.
            If paddtl <> "" Then
                LocalDebugDetail += vbNewLine & "Additional Info: " & vbNewLine & "--------------------" & vbNewLine & paddtl & vbNewLine
            End If

            If gDebugLog <> "" Then
                LocalDebugDetail += vbNewLine & "Log Entries: " & vbNewLine & "--------------------" & vbNewLine & gDebugLog
            End If

            Return LocalDebugDetail

        Catch ex As Exception
            Return LocalDebugDetail
        End Try
    End Function

    ''' <summary>
    ''' Returns a paragraph holding two or three bordered tables, with the log table only when
    ''' gDebugLog has text. Values from the environment and globals pass through uEncodeXML. The
    ''' timestamp is generated locally in a fixed format and inserted directly.
    ''' </summary>
    Public Function uGetDiagnostics() As String
        Dim tempDebugStr As String = ""
        Try
            tempDebugStr = "<p class=MsoNormal><br>"
            tempDebugStr += "<table border='1' cellpadding='2' style='font-family:calibri; font-size:14px; background-color:#EFF0F1;'>"
            tempDebugStr += "<tr><td style='color:#948A54;font-weight:bold;'>Date and Time</td><td>" & Now().ToString("yyyy-MM-dd HH:mm:ss") & "  (" & uEncodeXML(gTimeZone) & ")</td></tr>"
            tempDebugStr += "<tr><td style='color:#948A54;font-weight:bold;'>Computer Info</td><td>" & uEncodeXML(My.Computer.Info.OSFullName) & "</td></tr>"
            tempDebugStr += "<tr><td style='color:#948A54;font-weight:bold;'>Operating System</td><td>" & uEncodeXML(Environment.OSVersion.ToString) & "</td></tr>"
            tempDebugStr += "<tr><td style='color:#948A54;font-weight:bold;'>Application Version</td><td>" & uEncodeXML(My.Application.Info.ProductName) & "  " & uEncodeXML(My.Application.Info.Version.ToString) & "</td></tr>"
            tempDebugStr += "<tr><td style='color:#948A54;font-weight:bold;'>Outlook Version</td><td>" & uEncodeXML(Globals.ThisAddIn.Application.Version) & "</td></tr>"
            tempDebugStr += "<tr><td style='color:#948A54;font-weight:bold;'>Processor</td><td>" & uEncodeXML(Environment.GetEnvironmentVariable("PROCESSOR_ARCHITECTURE")) & "</td></tr>"
            tempDebugStr += "<tr><td style='color:#948A54;font-weight:bold;'>Parameters</td><td>" & uEncodeXML(gUserHostName) & " ~ " & uEncodeXML(gUserScheme) & "</td></tr>"
            tempDebugStr += "</table><br>"

            If gDebugLog <> "" Then
                tempDebugStr += "<table border='1' cellpadding='2' style='font-family:calibri; font-size:14px;'>"
                tempDebugStr += "<tr><td style='color:#948A54;font-weight:bold;'>Log Entries:</td></tr>"
                Dim lines() As String
                ' Trim is used only to skip blank entries; the untrimmed line is what gets encoded
                ' into the row.
                lines = gDebugLog.Split(vbNewLine)
                Dim I As Integer
                For I = 0 To lines.Length - 1
                    Dim Temp As String = lines(I).Trim
                    If Temp = "" Then
                        Continue For
                    End If
                    tempDebugStr += "<tr><td>" & uEncodeXML(lines(I)) & "</td></tr>"
                Next
                tempDebugStr += "</table>"
            End If

            tempDebugStr += "<table border='1' cellpadding='2' style='font-family:calibri; font-size:14px;'>"
            Dim templateData As String = GetAccountInfo()
            Dim lines1() As String
            lines1 = templateData.Split(vbNewLine)
            Dim J As Integer
            For J = 0 To lines1.Length - 1
                Dim Temp As String = lines1(J).Trim
                If Temp = "" Then
                    Continue For
                End If
                ' Only a line that trims to exactly Account: gets the bold heading style; Account:
                ' followed by more text is a plain row.
                If Temp = "Account:" Then
                    tempDebugStr += "<tr><td style='color:#948A54;font-weight:bold;'>" & uEncodeXML(lines1(J)) & "</td></tr>"
                Else
                    tempDebugStr += "<tr><td>" & uEncodeXML(lines1(J)) & "</td></tr>"
                End If
            Next

            tempDebugStr += "</table>"
            tempDebugStr += "</p>"

            Return tempDebugStr
        Catch ex As Exception
            Return tempDebugStr
        End Try
    End Function

    ''' <summary>
    ''' The file path is gUserAppPath joined directly to gLogFilename, so the folder value must end
    ''' with a separator. Fields follow a fixed prefix and timestamp; for example, code E1 and
    ''' message Boom continue the line with ~E1~Boom~. A tilde inside any field shifts the later
    ''' fields for a reader of the file.
    ''' </summary>
    Public Sub uLogRecord(ByVal code As String, ByVal message As String, ByVal pobject As String, ByVal pproc As String, ByVal paddtl As String)
        On Error GoTo EH
        If Not Directory.Exists(gUserAppPath) Then
            Directory.CreateDirectory(gUserAppPath)
        End If

        Dim timenow As String = System.DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff")
        ' Opens the file in append mode with ASCII encoding, so characters outside ASCII are
        ' written as question marks.
        Dim objStreamWriter As StreamWriter = New StreamWriter(gUserAppPath & gLogFilename, True, _
                System.Text.Encoding.ASCII)
        objStreamWriter.WriteLine("Ralsarex~" & timenow & "~" & code & "~" & message & "~" & pobject & "~" & pproc & "~" & paddtl & "~")
        objStreamWriter.Close()

        Exit Sub
' Failures are discarded, so a locked or unwritable log never reaches the caller.
EH:

    End Sub


End Module
