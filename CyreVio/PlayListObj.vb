' Holds one player's playlist and converts it to and from XML. The playlist is an ordered list of
' item strings, plus a name, a template URL with an on/off flag, a video box given as four byte
' values, and an image duration. Serialize and DeSerialize both use XmlSerializer over the public
' read/write properties, so every stored value must be exposed as a property, and the
' parameterless constructor must remain for deserialization. Clone builds an independent copy, and
' Equals compares every stored value, with list items compared by position.
Imports System.Xml.Serialization
Imports System.IO

Public Class PlayListObj

    Private m_Name As String
    Private m_PL As List(Of String)
    Private m_templateURL As String
    ''' <summary>
    ''' The four video box fields are Byte, so each position or size value is limited to 0–255, and
    ''' the setters below cannot hold anything outside that range.
    ''' </summary>
    Private m_video_left As Byte
    Private m_video_top As Byte
    Private m_video_width As Byte
    Private m_video_height As Byte
    Private m_bTemplateEnabled
    Private m_ImageDuration As Integer

    ''' <summary>
    ''' Defaults shared by the two shorter constructors: template off, video box at 0,0 sized 70 by
    ''' 70, and an image duration of 10.
    ''' </summary>
    Private Sub init_common()
        m_bTemplateEnabled = False
        m_video_left = 0
        m_video_top = 0
        m_video_width = 70
        m_video_height = 70
        m_ImageDuration = 10
    End Sub

    Public Sub New()
        m_PL = New List(Of String)
        m_Name = ""
        init_common()
    End Sub

    Public Sub New(ByVal Name As String, ByVal PList As List(Of String))
        m_Name = Name
        ' The caller's list is stored as is, not copied, so later changes made through either
        ' reference are seen by both.
        m_PL = PList
        init_common()
    End Sub
    ''' <summary>
    ''' Sets every value explicitly except the image duration and does not call init_common, which
    ''' is why Clone assigns ImageDuration itself afterwards.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal PList As List(Of String), ByVal templateURL As String, ByVal videoLeft As Byte, ByVal videoTop As Byte, ByVal videoWidth As Byte, ByVal videoHeight As Byte, ByVal TemplateEnabled As Boolean)
        m_Name = Name
        m_PL = PList
        m_templateURL = templateURL
        m_video_left = videoLeft
        m_video_top = videoTop
        m_video_width = videoWidth
        m_video_height = videoHeight
        m_bTemplateEnabled = TemplateEnabled
    End Sub

    Public Property PlayListName() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            m_Name = Value
        End Set
    End Property
    Public Property PlayList() As List(Of String)
        Get
            Return m_PL
        End Get
        Set(ByVal Value As List(Of String))
            m_PL = Value
        End Set
    End Property

    Public Property TemplateURL() As String
        Get
            Return m_templateURL
        End Get
        Set(ByVal Value As String)
            m_templateURL = Value
        End Set
    End Property

    Public Property VideoLeft() As Byte
        Get
            Return m_video_left
        End Get
        Set(ByVal Value As Byte)
            m_video_left = Value
        End Set
    End Property
    Public Property VideoTop() As Byte
        Get
            Return m_video_top
        End Get
        Set(ByVal Value As Byte)
            m_video_top = Value
        End Set
    End Property
    Public Property VideoWidth() As Byte
        Get
            Return m_video_width
        End Get
        Set(ByVal Value As Byte)
            m_video_width = Value
        End Set
    End Property
    Public Property VideoHeight() As Byte
        Get
            Return m_video_height
        End Get
        Set(ByVal Value As Byte)
            m_video_height = Value
        End Set
    End Property
    Public Property TemplateEnabled() As Boolean
        Get
            Return m_bTemplateEnabled
        End Get
        Set(ByVal Value As Boolean)
            m_bTemplateEnabled = Value
        End Set
    End Property

    Public Property ImageDuration() As Integer
        Get
            Return m_ImageDuration
        End Get
        Set(ByVal Value As Integer)
            m_ImageDuration = Value
        End Set
    End Property

    ''' <summary>
    ''' The copy gets a list of its own, so adding or removing items in one does not show in the
    ''' other.
    ''' </summary>
    Public Function Clone() As PlayListObj
        'returns a copy of this object 
        Dim plr As New PlayListObj(PlayListName, New List(Of String)(PlayList), TemplateURL, VideoLeft, VideoTop, VideoWidth, VideoHeight, TemplateEnabled)
        ' Needed because the full constructor used above leaves the image duration unset.
        plr.ImageDuration = ImageDuration
        Return plr
    End Function


    Public Function Serialize() As String
        ' XmlSerializer writes each public property as an element named after it, including every
        ' playlist item, so renaming a property changes the stored XML and stops older strings
        ' from reading back into it.
        Dim mySerializer As New XmlSerializer(GetType(PlayListObj))
        Dim myWriter As New StringWriter
        mySerializer.Serialize(myWriter, Me)
        Return myWriter.ToString


    End Function
    Public Shared Function DeSerialize(ByVal xmlString As String) As PlayListObj
        Dim CC As PlayListObj

        Dim mySerializer As New XmlSerializer(GetType(PlayListObj))
        Dim myReader As New StringReader(xmlString)
        ' Deserialize returns Object, which is assigned to PlayListObj by implicit conversion; XML
        ' that does not match the class makes the call throw.
        CC = mySerializer.Deserialize(myReader)
        myReader.Close()
        Return CC


    End Function
    ''' <summary>
    ''' Two playlists are equal when their items match in order and the name, template URL, video
    ''' box, template flag and image duration all match. Nothing, or an object that is not a
    ''' PlayListObj, is not equal.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        Dim otherp_l As PlayListObj
        otherp_l = TryCast(obj, PlayListObj)
        If otherp_l Is Nothing Then Return False

        'check Playlist
        If otherp_l.PlayList.Count = Me.PlayList.Count Then
            Dim i As Integer
            For i = 0 To otherp_l.PlayList.Count - 1
                ' Items are compared position by position, so the same items in a different order
                ' make the playlists unequal.
                If Not otherp_l.PlayList.Item(i) = PlayList.Item(i) Then
                    'All items allegedly all on the previous playlist,
                    'but someplace it isn't matched
                    Return False
                End If
            Next
        Else
            Return False
        End If

        If m_Name = otherp_l.m_Name Then
            If m_templateURL = otherp_l.m_templateURL Then
                If m_video_left = otherp_l.m_video_left AndAlso _
                   m_video_top = otherp_l.m_video_top AndAlso _
                   m_video_width = otherp_l.m_video_width AndAlso _
                   m_video_height = otherp_l.m_video_height Then

                    ' Any mismatch in the nested checks around this one falls through to the final
                    ' Return False, so True is reached only when every value matches.
                    If m_bTemplateEnabled <> otherp_l.m_bTemplateEnabled Then
                        Return False
                    End If
                    'playlist name equal
                    If m_ImageDuration = otherp_l.m_ImageDuration Then
                        Return True
                    End If

                End If
            End If

        End If

        Return False

    End Function

End Class
