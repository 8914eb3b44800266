''' <summary>
''' Holds one parsed TFTP packet as TFTPCommander reads it. mType is compared with the TFTPResponse
''' values, mNumber is the block number or error code, mData is the error text and mBinaryData is
''' the data payload.
''' </summary>
Public Class TFTPMessage
	Public Property mType() As Integer
		Get
			Return mvarmType
		End Get
		Set(ByVal value As Integer)
			mvarmType = value
		End Set
	End Property

	Public Property mNumber() As Long
		Get
			Return mvarmNumber
		End Get
		Set(ByVal value As Long)
			mvarmNumber = value
		End Set
	End Property


	Public Property mData() As String
		Get
			Return mvarmData
		End Get
		Set(ByVal value As String)
			mvarmData = value
		End Set
	End Property

	Public Property mBinaryData() As Byte()
		Get
			Return mvarmBData
		End Get
		Set(ByVal value As Byte())
			mvarmBData = value
		End Set
	End Property

	Private mvarmType As Integer
	Private mvarmNumber As Long
	Private mvarmData As String
	Private mvarmBData() As Byte

End Class
