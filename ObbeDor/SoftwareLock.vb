Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Computes the product key that belongs to a customer e-mail and a product id: the chosen hash
''' of both, written as five groups of five hex digits.
''' </summary>
Public Class SoftwareLock

    Public Enum HashAlgorithms
        SHA1
    End Enum

    Public Property CustomerEmail As String = ""
    Public Property ProductId As String = ""
    Public Property HashAlgorithm As HashAlgorithms = HashAlgorithms.SHA1

    Public ReadOnly Property SerialKey() As String
        Get
            Dim digest() As Byte
            Using hasher As HashAlgorithm = System.Security.Cryptography.SHA1.Create()
                digest = hasher.ComputeHash(Encoding.UTF8.GetBytes(CustomerEmail & "|" & ProductId))
            End Using
            Dim hex As String = BitConverter.ToString(digest).Replace("-", "")
            Dim groups As New List(Of String)
            For i As Integer = 0 To 20 Step 5
                groups.Add(hex.Substring(i, 5))
            Next
            Return String.Join("-", groups)
        End Get
    End Property

End Class
