''' <summary>
''' In-memory player record. DiskSize is in bytes, and PlayerDataObj sets it to -1 when the size is
''' unknown. FORMAT_NAME_AND_IP and FORMAT_DEFAULT share the value 0.
''' </summary>
Public Class PlayerObj
    Private m_IpAddress As String
    Private optString As String
    Private m_PlayerName As String
    Private m_ToStringFormat As Integer
    Private m_Port As Integer
    Private m_PLObj As PlayListObj
    Private m_Tag As Object
    Private m_DiskSize As Long
    Public Const FORMAT_NAME_AND_IP = 0
    Public Const FORMAT_DEFAULT = 0
    Public Const FORMAT_NAME_ONLY = 1
    Public Const FORMAT_IP_ONLY = 2

    Public Sub New()
        m_PlayerName = ""
        m_IpAddress = ""
        Me.ToStringFormat = FORMAT_NAME_AND_IP
        m_PLObj = New PlayListObj
    End Sub

    Public Sub New(ByVal Name As String, ByVal IP As String)
        m_PlayerName = Name
        m_IpAddress = IP
        ToStringFormat = FORMAT_NAME_AND_IP
        m_PLObj = New PlayListObj

    End Sub

    ''' <summary>
    ''' ToStringFormat is not set here, so it keeps 0, which is FORMAT_NAME_AND_IP. The playlist
    ''' object is stored as given, not copied.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal IP As String, ByVal PLObj As PlayListObj)
        m_PlayerName = Name
        m_IpAddress = IP
        m_PLObj = PLObj
    End Sub

    Public Property ConfigurationString() As String
        Get
            Return optString
        End Get
        Set(ByVal Value As String)
            optString = Value
        End Set
    End Property

    Public Property IPAddress() As String
        Get
            Return m_IpAddress
        End Get
        Set(ByVal Value As String)
            m_IpAddress = Value
        End Set
    End Property
    Public Property PlayerName() As String
        Get
            Return m_PlayerName
        End Get
        Set(ByVal Value As String)
            m_PlayerName = Value
        End Set
    End Property
    Public Property PlayList() As PlayListObj
        Get
            Return m_PLObj
        End Get
        Set(ByVal Value As PlayListObj)
            m_PLObj = Value
        End Set
    End Property
    Public Property Tag() As Object
        Get
            Return m_Tag
        End Get
        Set(ByVal Value As Object)
            m_Tag = Value
        End Set
    End Property

    Public Property DiskSize() As Long
        Get
            Return m_DiskSize
        End Get
        Set(ByVal Value As Long)
            m_DiskSize = Value
        End Set
    End Property
    Public Property ToStringFormat() As Integer
        Get
            Return m_ToStringFormat
        End Get
        Set(ByVal Value As Integer)
            m_ToStringFormat = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        'default
        If ToStringFormat = FORMAT_IP_ONLY Or m_PlayerName.Length = 0 Then
            Return IPAddress
        Else
            Select Case ToStringFormat
                Case FORMAT_NAME_AND_IP
                    Return PlayerName + ", " + IPAddress
                Case FORMAT_NAME_ONLY
                    Return PlayerName
                Case Else
                    Return PlayerName + ", " + IPAddress
            End Select
        End If
    End Function
    ''' <summary>
    ''' Same rules as ToString, but with the format passed in; ToStringFormat is left unchanged.
    ''' </summary>
    Public Overloads Function ToString(ByVal formatCode As Integer) As String
        'default
        If formatCode = FORMAT_IP_ONLY Or m_PlayerName.Length = 0 Then
            Return IPAddress
        Else
            Select Case formatCode
                Case FORMAT_NAME_AND_IP
                    Return PlayerName + ", " + IPAddress
                Case FORMAT_NAME_ONLY
                    Return PlayerName
                Case Else
                    Return PlayerName + ", " + IPAddress
            End Select
        End If
    End Function
    ''' <summary>
    ''' Only the configuration string, IP, name and playlist are carried over. The PlayListObj
    ''' instance is shared, so changes to it show in both objects.
    ''' </summary>
    Public Function Copy() As PlayerObj
        Dim p As New PlayerObj
        p.ConfigurationString = ConfigurationString
        p.IPAddress = IPAddress
        p.PlayerName = PlayerName
        p.PlayList = PlayList
        Return p

    End Function

End Class
