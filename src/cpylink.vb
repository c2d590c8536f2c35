' Defines the data shapes exchanged with a web service through data-contract serialization.
' WebRequest_1 carries a message's sender address, recipients, subject and outbound links (href
' items), plus add-in and Outlook version strings. WebResponse_ID and WebResponse_Links describe
' two reply shapes, and the second carries a list of cpylink records. The classes hold no logic;
' only members marked DataMember travel on the wire, under their member names.
Imports System.Runtime.Serialization
Imports System.Timers
''' <summary>
''' Order values 1 to 6 fix the element order on the wire to the order of the fields below. Renaming
''' a field changes the contract name the service sees.
''' </summary>
<DataContract()> Public Class WebRequest_1
    <DataMember(Order:=1)> Public user_email As String
    <DataMember(Order:=2)> Public recipients As String
    <DataMember(Order:=3)> Public subject As String
    <DataMember(Order:=4)> Public hrefs As List(Of href)
    <DataMember(Order:=5)> Public addin_version As String
    <DataMember(Order:=6)> Public outlook_vers As String

    ''' <summary>
    ''' Copies each argument unchanged with no checks, so Nothing arguments are sent as null
    ''' members.
    ''' </summary>
    Public Sub New(ByVal puser_email As String, ByVal precipients As String, ByVal psubject As String, ByVal phrefs As List(Of href), ByVal paddin_version As String, ByVal poutlook_vers As String)
        Me.user_email = puser_email
        Me.recipients = precipients
        Me.subject = psubject
        Me.hrefs = phrefs
        Me.addin_version = paddin_version
        Me.outlook_vers = poutlook_vers

    End Sub


End Class

''' <summary>
''' No Order is given, so the serializer writes the members alphabetically: link_text, then
''' link_url.
''' </summary>
<DataContract()> Public Class href
    <DataMember()> Public link_text As String
    <DataMember()> Public link_url As String
    ''' <summary>
    ''' The data-contract serializer does not run this constructor when deserializing, so the
    ''' parameters shape only outgoing instances.
    ''' </summary>
    Public Sub New(ByVal plinktext As String, ByVal plinkurl As String)
        Me.link_text = plinktext
        Me.link_url = plinkurl
    End Sub
End Class

''' <summary>
''' The DataMember attributes sit on the properties, not the backing fields, so the contract names
''' are the property names, including their exact casing (emailPixel, base_url).
''' </summary>
<DataContract()> Public Class WebResponse_ID
    Private m_Status As Integer ' Overall Status of the call 
    Private m_level As Integer ' level is the message level
    Private m_msg As Integer ' msg Id returned used to determine the message to be presented to the user
    Private m_verbiage As String ' verbiager is not meant to be seen be the user
    Private m_upgrade_level As Integer ' upgrade level code is the type of upgrade
    ''' <summary>
    ''' Untyped ArrayList, so the contract does not fix what each item is, and readers must cast
    ''' items themselves.
    ''' </summary>
    Private m_hrefID As ArrayList ' Link Info for each outbound link
    Private m_emailpixel As String ' Outgoing e-mail specific links to be appended when the send command issued
    Private m_baseurl As String ' Partner branded install URL
    ''' <summary>
    ''' Setters exist so the serializer can fill the value in when reading a reply.
    ''' </summary>
    <DataMember()> Public Property status() As Integer
        Get
            Return m_Status
        End Get
        Set(ByVal value As Integer)
            m_Status = value
        End Set
    End Property
    'Critical level is the level of the message
    <DataMember()> Public Property level() As Integer
        Get
            Return m_level
        End Get
        Set(ByVal value As Integer)
            m_level = value
        End Set
    End Property
    <DataMember()> Public Property msg() As Integer
        Get
            Return m_msg
        End Get
        Set(ByVal value As Integer)
            m_msg = value
        End Set
    End Property
    <DataMember()> Public Property verbiage() As String
        Get
            Return m_verbiage
        End Get
        Set(ByVal value As String)
            m_verbiage = value
        End Set
    End Property
    <DataMember()> Public Property upgrade_level() As Integer
        Get
            Return m_upgrade_level
        End Get
        Set(ByVal value As Integer)
            m_upgrade_level = value
        End Set
    End Property
    <DataMember()> Public Property hrefID() As ArrayList
        Get
            Return m_hrefID
        End Get
        Set(ByVal value As ArrayList)
            m_hrefID = value
        End Set
    End Property
    <DataMember()> Public Property emailPixel() As String
        Get
            Return m_emailpixel
        End Get
        Set(ByVal value As String)
            m_emailpixel = value
        End Set
    End Property
    <DataMember()> Public Property base_url() As String
        Get
            Return m_baseurl
        End Get
        Set(ByVal value As String)
            m_baseurl = value
        End Set
    End Property

End Class

''' <summary>
''' Reply carrying status and message fields plus the list of links. The wire names are status,
''' critical_level, msg_style, error_msg and links.
''' </summary>
<DataContract()> Public Class WebResponse_Links
    Private m_Status As Integer ' Overall Status of the call 
    Private m_critical_level As Integer ' level is the message level
    Private m_msg_style As Integer ' The style of the message returned
    Private m_error_msg As String ' Error Message to be presented to the user
    Private m_links As List(Of cpylink) ' Links presented to the user
    <DataMember()> Public Property status() As Integer
        Get
            Return m_Status
        End Get
        Set(ByVal value As Integer)
            m_Status = value
        End Set
    End Property
    ''' <summary>
    ''' Not run during deserialization, so links stays Nothing when a reply omits it; check before
    ''' iterating.
    ''' </summary>
    Public Sub New()
        'Nothing is currently required
    End Sub
    <DataMember()> Public Property critical_level() As Integer
        Get
            Return Me.m_critical_level
        End Get
        Set(ByVal value As Integer)
            Me.m_critical_level = value
        End Set
    End Property
    <DataMember()> Public Property msg_style() As Integer
        Get
            Return Me.m_msg_style
        End Get
        Set(ByVal value As Integer)
            Me.m_msg_style = value
        End Set
    End Property
    <DataMember()> Public Property error_msg() As String
        Get
            Return Me.m_error_msg
        End Get
        Set(ByVal value As String)
            Me.m_error_msg = value
        End Set
    End Property
    <DataMember()> Public Property links() As List(Of cpylink)
        Get
            Return Me.m_links
        End Get
        Set(ByVal value As List(Of cpylink))
            Me.m_links = value
        End Set
    End Property

End Class
''' <summary>
''' One stored link record. Every field, including the created and updated timestamps, is kept as an
''' unparsed string.
''' </summary>
<DataContract()> Public Class cpylink
    Private m_linkid As String
    Private m_userid As String
    Private m_txturl As String
    Private m_txtname As String
    Private m_createdby As String
    Private m_updatedby As String
    Private m_updatedon As String
    Private m_createdon As String

    <DataMember()> Public Property linkid() As String
        Get
            Return Me.m_linkid
        End Get
        Set(ByVal value As String)
            Me.m_linkid = value
        End Set
    End Property
    ''' <summary>
    ''' The data-contract serializer reads and writes private DataMember properties too. So userid,
    ''' created_by, updated_by and created_on round-trip through the service but cannot be reached
    ''' outside this class.
    ''' </summary>
    <DataMember()> Private Property userid() As String
        Get
            Return Me.m_userid
        End Get
        Set(ByVal value As String)
            Me.m_userid = value
        End Set
    End Property
    ''' <summary>
    ''' txt_url and txt_name hold the link address and its display text.
    ''' </summary>
    <DataMember()> Public Property txt_url() As String
        Get
            Return Me.m_txturl
        End Get
        Set(ByVal value As String)
            Me.m_txturl = value
        End Set
    End Property
    <DataMember()> Public Property txt_name() As String
        Get
            Return Me.m_txtname
        End Get
        Set(ByVal value As String)
            Me.m_txtname = value
        End Set
    End Property
    <DataMember()> Private Property created_by() As String
        Get
            Return Me.m_createdby
        End Get
        Set(ByVal value As String)
            Me.m_createdby = value
        End Set
    End Property
    <DataMember()> Private Property updated_by() As String
        Get
            Return Me.m_updatedby
        End Get
        Set(ByVal value As String)
            Me.m_updatedby = value
        End Set
    End Property
    ''' <summary>
    ''' updated_on is the only timestamp exposed publicly, and it is returned exactly as the service
    ''' sent it.
    ''' </summary>
    <DataMember()> Public Property updated_on() As String
        Get
            Return Me.m_updatedon
        End Get
        Set(ByVal value As String)
            Me.m_updatedon = value
        End Set
    End Property

    <DataMember()> Private Property created_on() As String
        Get
            Return Me.m_createdon
        End Get
        Set(ByVal value As String)
            Me.m_createdon = value
        End Set
    End Property
    ''' <summary>
    ''' Deserialization skips this constructor, so any setup added here would not apply to records
    ''' read from a reply.
    ''' </summary>
    Public Sub New()
        'nothing at this time
    End Sub


End Class
