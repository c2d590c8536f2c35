' Converts objects to and from JSON with DataContractJsonSerializer and defines a plain holder for
' link settings. Serialize URL-encodes its output. Both conversions report any exception through
' handleError and return Nothing instead of throwing. lstOptions sets all nine of its fields in
' the constructor, and each property reads and writes one field with no checks.
Imports System.Runtime.Serialization.Json
Imports System.IO
Imports System.Web
Imports System.IO.Compression
Imports System.Text


'Helper method to serialize and de-serialize JSON string to/from objects 

Public Class JSONHelper

    'Serializes an object (of type T) to a JSON string
    Public Shared Function Serialize(Of T)(ByVal obj As T) As String
        ' The serializer is built from obj.GetType(), the runtime type, so a derived object is
        ' written with its own members. A Nothing argument throws, which handleError reports.
        Try
            Dim os As MemoryStream = Nothing
            Dim ser As New DataContractJsonSerializer(obj.GetType())
            os = New MemoryStream()
            ser.WriteObject(os, obj)
            Dim json As String = Encoding.UTF8.GetString(os.ToArray())
            os.Dispose()

            If json Is Nothing Then
                MsgBox("Serialization returned a null value.", , "Ralsarex")
            Else
                ' The JSON is URL-encoded, so it can travel as a query or form value; for example,
                ' {"a":1} becomes %7b%22a%22%3a1%7d.
                json = HttpUtility.UrlEncode(json)
            End If
            Return json
        Catch ex As Exception
            Call handleError(ex, "JSONHelper", "Serialize")
            Return Nothing
        End Try
    End Function

    'DeSerializes a JSON string to an object of type T
    Public Shared Function Deserialize(Of T)(ByVal pjson As String) As T
        Try
            ' The instance exists only to supply the type to the serializer. A T without a public
            ' parameterless constructor throws here and goes to handleError.
            Dim obj As T = Activator.CreateInstance(Of T)()
            Dim ms As MemoryStream = New MemoryStream(Encoding.Unicode.GetBytes(pjson))
            Dim ser As New DataContractJsonSerializer(obj.GetType())
            obj = DirectCast(ser.ReadObject(ms), T)
            ms.Close()
            ms.Dispose()

            If obj Is Nothing Then
                MsgBox("Deserialization returned a null value.", , "Ralsarex")
            End If
            Return obj
        Catch ex As Exception
            ' The raw input is passed as additional info, so it appears in the error dialog.
            Call handleError(ex, "JSONHelper", "Deserialize", pjson)
            Return Nothing
        End Try
    End Function

End Class

Public Class lstOptions
    Private _linkname As String
    Private _linktext As String
    Private _imagefilename As String
    Private _imagealttext As String
    Private _linkid As Integer
    Private _linktype As String
    Private _weburl As String
    Private _linkfolder As String
    Private _tracklink As Boolean


    ''' <summary>
    ''' The arguments run in a different order from the fields: linktext first and linkname eighth,
    ''' which the Name property returns. Positional callers must follow this order.
    ''' </summary>
    Public Sub New(ByVal linktext As String, ByVal linkid As Integer, ByVal weburl As String, ByVal linkfolder As String, ByVal linktype As String, ByVal imagefilename As String, ByVal imagealttext As String, ByVal linkname As String, ByVal tracklink As Boolean)
        _linktext = linktext
        _linkid = linkid
        _weburl = weburl
        _linkfolder = linkfolder
        _linktype = linktype
        _imagefilename = imagefilename
        _imagealttext = imagealttext
        _linkname = linkname
        _tracklink = tracklink
    End Sub

    Property Name() As String
        Get
            Return _linkname
        End Get
        Set(ByVal Value As String)
            _linkname = Value
        End Set
    End Property

    Property linktext() As String
        Get
            Return _linktext
        End Get
        Set(ByVal Value As String)
            _linktext = Value
        End Set
    End Property

    Property imagefileName() As String
        Get
            Return _imagefilename
        End Get
        Set(ByVal Value As String)
            _imagefilename = Value
        End Set
    End Property

    Property imagealttext() As String
        Get
            Return _imagealttext
        End Get
        Set(ByVal Value As String)
            _imagealttext = Value
        End Set
    End Property

    Property linkid() As Integer
        Get
            Return _linkid
        End Get
        Set(ByVal Value As Integer)
            _linkid = Value
        End Set
    End Property

    Property linktype() As String
        Get
            Return _linktype
        End Get
        Set(ByVal Value As String)
            _linktype = Value
        End Set
    End Property

    Property weburl() As String
        Get
            Return _weburl
        End Get
        Set(ByVal Value As String)
            _weburl = Value
        End Set
    End Property

    Property linkfolder() As String
        Get
            Return _linkfolder
        End Get
        Set(ByVal Value As String)
            _linkfolder = Value
        End Set
    End Property

    Property tracklink() As Boolean
        Get
            Return _tracklink
        End Get
        Set(ByVal Value As Boolean)
            _tracklink = Value
        End Set
    End Property

End Class
