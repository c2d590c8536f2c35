''' <summary>
''' Shows the tracking service's answer to a send. labMsgStyle and labCriticalLevel carry the reply's
''' msg and level codes, rtbMessage its verbiage. The buttons set the result through their
''' DialogResult property: OK returns DialogResult.OK, Cancel Send returns DialogResult.Abort.
''' </summary>
Public Class dlgMessage

End Class
