' Holds one file's full path, size and status string, with its name and extension derived once
' from the path by System.IO.Path in the constructor. Name, FullName and Extension are read-only,
' while Size and Status can change later. For "C:\media\clip.mp4", Name is "clip.mp4" and
' Extension is ".mp4".
Imports System.IO

Public Class SmartFileItem
    Private mStatus As String
    Private mFullName As String
    Private mSize As Long
    Private mName As String
    Private mExtension As String

    Public Property Status() As String
        Get
            Return mStatus
        End Get
        Set(ByVal Value As String)
            mStatus = Value
        End Set
    End Property
    Public ReadOnly Property FullName() As String
        Get
            Return mFullName
        End Get
    End Property
    Public ReadOnly Property Name() As String
        Get
            Return mName
        End Get
    End Property
    Public ReadOnly Property Extension() As String
        Get
            Return mExtension
        End Get
    End Property
    Public Property Size() As Long
        Get
            Return mSize
        End Get
        Set(ByVal Value As Long)
            mSize = Value
        End Set
    End Property

    Public Sub New(ByVal FullName As String, ByVal Size As Long, ByVal initialStatus As String)
        mName = Path.GetFileName(FullName) 'include file extension
        mFullName = FullName
        mSize = Size
        mStatus = initialStatus
        mExtension = Path.GetExtension(FullName)
    End Sub


End Class
