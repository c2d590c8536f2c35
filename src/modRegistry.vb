Option Strict Off
Option Explicit On

Module modRegistry

    ''' <summary>
    ''' Writes "Send Pictures With Document" under the 14.0 Outlook key only. The value is the
    ''' inverse of gInsertImage: False writes 1, True writes 0.
    ''' </summary>
    Sub uSetRegValues()
        Try
            'This routine simply changes the Registry setting which tells
            'the system if images should be inserted in the messages or
            'used as link to the image.
            Dim RegkeyMR As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(
                "SOFTWARE\\Microsoft\\Office\\14.0\\Outlook\\Options\\Mail", True)

            ' Creates the key when it is missing, so the value is stored even on a profile that
            ' lacks it.
            If RegkeyMR Is Nothing Then
                RegkeyMR = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(
                    "SOFTWARE\\Microsoft\\Office\\14.0\\Outlook\\Options\\Mail")
            End If

            If RegkeyMR IsNot Nothing Then
                Select Case gInsertImage
                    Case False
                        RegkeyMR.SetValue("Send Pictures With Document", 1)
                        RegkeyMR.Close()
                        MsgBox("Change will not take effect until Outlook is restarted", , "Ralsarex")
                    Case True
                        RegkeyMR.SetValue("Send Pictures With Document", 0)
                        RegkeyMR.Close()
                        MsgBox("Change will not take effect until Outlook is restarted", , "Ralsarex")
                End Select
            End If
        Catch ex As Exception
            Call handleError(ex, "modUtilities", "uSetRegValues")
        End Try

    End Sub

    ''' <summary>
    ''' Reads settings stored per application version, so values saved under another version are not
    ''' seen and both IDs stay "NONE". There is no error handling here, so a failure opening the key
    ''' reaches the caller.
    ''' </summary>
    Sub uGetRegValues()

        Dim rkey As String
        Dim RegkeyMR As Microsoft.Win32.RegistryKey = Nothing
        rkey = "Software\\Ralsarex\\WebTracker\\" & My.Application.Info.Version.ToString

        'Try to open the current users registry area of this application
        RegkeyMR = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(rkey, False)
        gUserID = "NONE"
        gOrgID = "NONE"

        'If we find the needed info retrieve it.
        If RegkeyMR IsNot Nothing Then
            gUserID = RegkeyMR.GetValue("UserID", "NONE")
            gOrgID = RegkeyMR.GetValue("OrgID", "NONE")
            RegkeyMR.Close()
        End If

    End Sub

End Module
