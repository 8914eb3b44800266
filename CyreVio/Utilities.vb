' Helpers for converting between strings and ASCII bytes, rendering bytes as hex or mixed hex and
' text for console traces, moving DataSets to and from XML, checking IP address and port strings,
' and formatting byte counts with decimal units. The XML pair is meant to round-trip:
' ConvertDataSetToXML writes UTF-16 text and both readers strip a leading byte order mark before
' parsing. The XML helpers report failure by their return value (Nothing, an empty string or
' False) instead of throwing.
Imports System
Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports System.Data
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Text.RegularExpressions
Imports Microsoft.VisualBasic

Public Class Utilities

    Public Shared Function BinaryDataToString() As String

        Return Nothing

    End Function

    ''' <summary>
    ''' ASCIIEncoding turns characters outside 0 to 127 into '?', so the bytes round-trip only for
    ''' ASCII text.
    ''' </summary>
    Public Shared Function StringToByteArray(ByVal str As String) As Byte()

        Dim encoding As New System.Text.ASCIIEncoding()
        Return encoding.GetBytes(str)

    End Function

    Public Shared Function ByteArrayToString(ByVal dBytes() As Byte) As String

        Dim encoding As New System.Text.ASCIIEncoding()
        Return encoding.GetString(dBytes)

    End Function

    ''' <summary>
    ''' Each byte becomes two uppercase hex digits, 'h' and a space: {0, 3, 255} gives '00h 03h FFh
    ''' '.
    ''' </summary>
    Public Shared Function ByteArrayToHexString(ByVal byteArray() As Byte) As String

        Dim result As StringBuilder = New StringBuilder

        For i As Integer = 0 To byteArray.Length - 1

            result.Append(byteArray(i).ToString("X2") & "h ")
        Next

        Return result.ToString()

    End Function

    Public Shared Function ByteArrayToMixedHexAscii(ByVal byteArray() As Byte) As String

        Dim result As StringBuilder = New StringBuilder

        For i As Integer = 0 To byteArray.Length - 1

            ' Bytes from 20 to 127 decimal are appended as characters and the rest in hex: {0, 3,
            ' 65} gives '00h 03h A'.
            If byteArray(i) < 20 Or byteArray(i) > 127 Then
                'convert to hex
                result.Append(byteArray(i).ToString("X2") & "h ")
            Else
                result.Append(Chr(byteArray(i)))
            End If

        Next

        Return result.ToString()

    End Function

    Function IsAscii(ByVal str As String) As Boolean
        ' Returns False at the first character above U+007F; an empty string returns True.
        For Each c As Char In str.ToCharArray
            If c > ChrW(&H7F) Then
                Return False
            End If
        Next
        Return True
    End Function

    Public Shared Function ConvertXMLToDataSet(ByVal xmlData As String) As DataSet
        Try
            Dim xmlDS As New DataSet()
            ' ConvertDataSetToXML keeps the byte order mark at the start, which Mono's reader refuses.
            Dim stream As StringReader = New StringReader(xmlData.TrimStart(ChrW(&HFEFF)))
            ' Load the XmlTextReader from the stream
            Dim xmlrdr As XmlTextReader = New XmlTextReader(stream)
            ' With no resolver, the reader does not fetch external resources referenced by the
            ' XML.
            xmlrdr.XmlResolver = Nothing
            xmlDS.ReadXml(xmlrdr)
            xmlrdr.Close()
            Return xmlDS
        Catch
            ' Any failure, including malformed XML, gives Nothing, so callers must check for it.
            Return Nothing
        End Try
    End Function

    Public Shared Function ConvertDataSetToXML(ByVal xmlDS As DataSet) As String
        Try
            Dim stream As MemoryStream = New MemoryStream()

            ' Load the XmlTextWriter from the stream
            Dim writer As XmlTextWriter = New XmlTextWriter(stream, Encoding.Unicode)

            ' Write the xml
            xmlDS.WriteXml(writer)
            Dim fileLength As Integer = CInt(stream.Length)

            'convert the stream to an array of bytes
            Dim data(fileLength - 1) As Byte
            'temporary must read first
            stream.Seek(0, SeekOrigin.Begin)
            stream.Read(data, 0, fileLength)
            'convert the array to unicode string
            Dim unicodeConverter As UnicodeEncoding = New UnicodeEncoding()

            ' Closing only after the read matters: closing the writer also closes the MemoryStream
            ' it wraps.
            writer.Close()
            ' UnicodeEncoding matches the Encoding.Unicode writer, so the bytes decode back to the
            ' same text.
            Return unicodeConverter.GetString(data).Trim()
        Catch
            Return String.Empty
        End Try

    End Function

    Public Shared Function ValidateIPAddress(ByVal str As String) As Boolean

        Dim pattern As String = "\b(25[0-5]|2[0-4][0-9]|[01]?[0-9][0-9]?)\." & _
                              "(25[0-5]|2[0-4][0-9]|[01]?[0-9][0-9]?)\." & _
                              "(25[0-5]|2[0-4][0-9]|[01]?[0-9][0-9]?)\." & _
                              "(25[0-5]|2[0-4][0-9]|[01]?[0-9][0-9]?)\b"

        Dim ipval As Match = Regex.Match(str, pattern)

        If Not ipval.Success Then Return False
        Return True

    End Function

    Public Shared Function ValidatePort(ByVal portstr As String) As Boolean
        Dim port As Integer
        ' NumberStyles.None rejects signs, spaces and separators, so ' 80' and '+80' fail; the
        ' value must then lie in 1 to 65535.
        If Integer.TryParse(portstr, Globalization.NumberStyles.None, Nothing, port) Then
            If port > 65535 Or port < 1 Then Return False
            Return True
        Else
            Return False
        End If
    End Function


    Public Shared Function App_Path() As String

        Return AppDomain.CurrentDomain.BaseDirectory()

    End Function

    Public Shared Function WriteXMLToDataSet(ByVal xmlData As String, ByRef ds As DataSet) As Boolean

        'first clear out the existing dataset
        ClearTable(ds)

        ' ClearTable runs before parsing, so ds is emptied even when the XML then fails to load
        ' and False is returned.
        Try
            ' ConvertDataSetToXML keeps the byte order mark at the start, which Mono's reader refuses.
            Dim stream As StringReader = New StringReader(xmlData.TrimStart(ChrW(&HFEFF)))

            ' Load the XmlTextReader from the stream
            Dim xmlrdr As XmlTextReader = New XmlTextReader(stream)
            xmlrdr.XmlResolver = Nothing
            ds.ReadXml(xmlrdr)
            xmlrdr.Close()
            Return True
        Catch
            Return False
        End Try
    End Function

    Public Shared Sub ClearTable(ByVal table As DataSet)
        Try
            ' Only a DataException is caught and logged; any other exception reaches the caller.
            table.Clear()
        Catch e As DataException
            Console.WriteLine("Exception of type {0} occurred.", e.GetType().ToString())
        End Try

    End Sub

    ''' <summary>
    ''' Uses powers of 1000 and keeps three significant digits by integer division and truncation,
    ''' not rounding: 1,234,567 \ 10000 = 123 gives '1.23 MB', 12,345,678 gives 1234 and '12.3 MB',
    ''' 123,456,789 gives 12345 and '123 MB'.
    ''' </summary>
    Public Shared Function FormatBigNumber(ByVal number As Long) As String

        Dim num As Long = number
        Dim result As String = ""
        Select Case num
            Case Is >= 1000000000000
                ' Dividing by 10^10 leaves hundredths of a TB: 1,500,000,000,000 gives 150 and so
                ' '1.50 TB'.
                result = num \ 10000000000
                If result.Length = 5 Then
                    result = result.Substring(0, 3)
                ElseIf result.Length = 4 Then
                    result = result.Substring(0, 3)
                    result = result.Insert(2, ".")
                Else
                    result = result.Insert(1, ".")
                End If
                result &= " TB"
            Case Is >= 1000000000
                result = num \ 10000000
                If result.Length = 5 Then
                    result = result.Substring(0, 3)
                ElseIf result.Length = 4 Then
                    result = result.Substring(0, 3)
                    result = result.Insert(2, ".")
                Else
                    result = result.Insert(1, ".")
                End If
                result &= " GB"
            Case Is >= 1000000
                result = num \ 10000
                If result.Length = 5 Then
                    result = result.Substring(0, 3)
                ElseIf result.Length = 4 Then
                    result = result.Substring(0, 3)
                    result = result.Insert(2, ".")
                Else
                    result = result.Insert(1, ".")
                End If
                result &= " MB"
            Case Is >= 1000
                result = num \ 10
                If result.Length = 5 Then
                    result = result.Substring(0, 3)
                ElseIf result.Length = 4 Then
                    result = result.Substring(0, 3)
                    result = result.Insert(2, ".")
                Else
                    result = result.Insert(1, ".")
                End If
                result &= " KB"
            Case Else
                ' Values under 1000, negatives included, are shown unscaled, e.g. '999 bytes'.
                result = num & " bytes"
        End Select
        Return result

    End Function

End Class
