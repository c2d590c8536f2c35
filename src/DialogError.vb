''' <summary>
''' The error dialog handleError shows: labError holds the exception's message and txtDetail the
''' gathered detail. btnClose (also Enter and Esc) closes it through its DialogResult property.
''' </summary>
Public Class DialogError

End Class
