' Keeps an ordered list of file entries and offers set-like operations on it: finding entries
' missing from another list, filtering by wildcard or name, dropping duplicates, comparing lists
' and summing sizes. Matching is by Name or by FullName, and Size can also be required to match.
' The removal methods collect results into a separate list instead of editing the list they are
' looping over.
Imports System.Text.RegularExpressions

Public Class SmartFileList

    ''' <summary>
    ''' Backing store for List. The Remove methods and RemoveDuplicates replace it with a new list,
    ''' so a reference taken from List earlier goes stale and is emptied by their Clear call.
    ''' </summary>
    Private mList As Generic.List(Of SmartFileItem)
    Private mListName As String

    Public ReadOnly Property List() As Generic.List(Of SmartFileItem)
        Get
            Return mList
        End Get
    End Property

    Public Sub New()
        mList = New Generic.List(Of SmartFileItem)
    End Sub

    Public Sub Add(ByVal FullName As String, ByVal Size As Long, ByVal initialStatus As String)
        Dim item As New SmartFileItem(FullName, Size, initialStatus)
        List.Add(item)
    End Sub

    Public Sub Add(ByVal FullName As String, ByVal Size As Long)
        Dim item As New SmartFileItem(FullName, Size, "")
        List.Add(item)
    End Sub

    Public Sub Add(ByVal sfi As SmartFileItem)
        List.Add(sfi)
    End Sub

    Public Sub Clear()
        List.Clear()
    End Sub

    Public Sub Append(ByVal fl As SmartFileList, Optional ByVal AllowDuplicates As Boolean = False)

    End Sub

    ''' <summary>
    ''' Returns the entries of this list that have no match in fl, and it checks every pair. With
    ''' IgnorePath a match needs an equal Name, otherwise an equal FullName; unless IgnoreSize, Size
    ''' must also be equal. Example: a.txt of 10 bytes here and a.txt of 12 in fl is returned when
    ''' IgnoreSize is False and left out when it is True.
    ''' </summary>
    Public Function NotInThisList(ByVal fl As SmartFileList, ByVal IgnorePath As Boolean, ByVal IgnoreSize As Boolean) As SmartFileList
        Dim bNotFound As Boolean
        Dim result As New SmartFileList
        Dim item, other As SmartFileItem
        For Each item In List
            bNotFound = True
            For Each other In fl.List
                If IgnorePath Then
                    If item.Name = other.Name Then
                        If Not IgnoreSize Then
                            If item.Size = other.Size Then
                                bNotFound = False
                            End If
                        Else
                            bNotFound = False
                        End If
                    End If
                Else
                    If item.FullName = other.FullName Then
                        If Not IgnoreSize Then
                            If item.Size = other.Size Then
                                bNotFound = False
                            End If
                        Else
                            bNotFound = False
                        End If
                    End If
                End If
            Next
            If bNotFound Then
                result.Add(item)
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Writes one line per entry: the name, a space, the size and a CR LF. An empty list gives an
    ''' empty string.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim str As String = ""
        Dim item As SmartFileItem
        For Each item In List
            str = str & item.Name & " " & item.Size & vbCrLf
        Next
        Return str
    End Function

    Public Overloads Function ToString(ByVal Format As String) As String
        Return ""
    End Function

    Public ReadOnly Property Count() As Integer
        Get
            Return List.Count
        End Get
    End Property

    ''' <summary>
    ''' The dot is escaped before the star and question mark become regex tokens, so the dots those
    ''' add stay wildcards: "a*.log" becomes "a.*\.log". Regex.Match accepts the pattern anywhere
    ''' inside Name. Matches are removed after the loop, because removing from a list during For
    ''' Each over it throws.
    ''' </summary>
    Public Sub WildCardRemove(ByVal wstr As String)
        Dim m As Match
        Dim item As SmartFileItem
        Dim removeList As New Generic.List(Of SmartFileItem)
        wstr = wstr.Replace(".", "\.")
        wstr = wstr.Replace("*", ".*")
        wstr = wstr.Replace("?", ".")
        For Each item In List
            m = Regex.Match(item.Name, wstr)
            If m.Success Then
                removeList.Add(item)
            End If
        Next
        For Each item In removeList
            List.Remove(item)
        Next
    End Sub

    ''' <summary>
    ''' Drops every entry with this Name, whatever its folder.
    ''' </summary>
    Public Sub RemoveFilesByName(ByVal Name As String)
        Dim keepList As New Generic.List(Of SmartFileItem)
        Dim item As SmartFileItem
        For Each item In List
            If item.Name <> Name Then
                keepList.Add(item)
            End If
        Next
        List.Clear()
        mList = keepList
    End Sub

    Public Sub RemoveFilesByFullName(ByVal FullName As String)
        Dim keepList As New Generic.List(Of SmartFileItem)
        Dim item As SmartFileItem
        For Each item In List
            If item.FullName <> FullName Then
                keepList.Add(item)
            End If
        Next
        List.Clear()
        mList = keepList
    End Sub

    Public Sub SetStatusByName(ByVal Name As String, ByVal newStatus As String)

    End Sub

    ''' <summary>
    ''' Keeps the first entry seen for each Name. A later entry with that Name is kept only when it
    ''' differs from that first one in FullName (unless IgnorePath) or in Size (unless IgnoreSize).
    ''' Example with both flags False: c:\a\x 5, d:\b\x 5 and c:\a\x 7 are all kept, the last for
    ''' its size; with both True only the first remains.
    ''' </summary>
    Public Sub RemoveDuplicates(ByVal IgnorePath As Boolean, ByVal IgnoreSize As Boolean)
        Dim keepList As Generic.List(Of SmartFileItem)
        Dim item As SmartFileItem
        Dim seen As New Dictionary(Of String, SmartFileItem)
        keepList = New Generic.List(Of SmartFileItem)
        For Each item In List
            If Not seen.ContainsKey(item.Name) Then
                seen.Add(item.Name, item)
                keepList.Add(item)
            Else
                If Not IgnorePath AndAlso seen(item.Name).FullName <> item.FullName Then
                    keepList.Add(item)
                ElseIf Not IgnoreSize AndAlso seen(item.Name).Size <> item.Size Then
                    keepList.Add(item)
                End If
            End If
        Next
        List.Clear()
        mList = keepList
    End Sub

    ''' <summary>
    ''' Sums in a Long; an empty list gives 0.
    ''' </summary>
    Public Function TotalFileSize() As Long
        Dim total As Long = 0
        Dim item As SmartFileItem
        For Each item In List
            total = total + item.Size
        Next
        Return total
    End Function

    ''' <summary>
    ''' Replaces the contents with fl's entries in fl's order. Passing this same list empties it,
    ''' because the Clear runs before the loop reads fl.List.
    ''' </summary>
    Public Sub Copy(ByVal fl As SmartFileList)
        List.Clear()
        Dim item As SmartFileItem
        For Each item In fl.List
            List.Add(item)
        Next
    End Sub

    Public Function Clone() As SmartFileList
        Dim result As New SmartFileList
        Dim item As SmartFileItem
        For Each item In List
            result.Add(item)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Returns 0 when both lists have the same count and match position by position, else -1, so
    ''' the same entries in another order give -1. Name is always compared, FullName unless
    ''' IgnorePath, Size unless IgnoreSize.
    ''' </summary>
    Public Function Compare(ByVal fl As SmartFileList, ByVal IgnorePath As Boolean, ByVal IgnoreSize As Boolean) As Object
        If fl.List.Count <> List.Count Then
            Return -1
        End If
        For i As Integer = 0 To List.Count - 1
            If Not IgnorePath AndAlso fl.List(i).FullName <> List(i).FullName Then
                Return -1
            End If
            If fl.List(i).Name <> List(i).Name Then
                Return -1
            End If
            If Not IgnoreSize AndAlso fl.List(i).Size <> List(i).Size Then
                Return -1
            End If
        Next
        Return 0
    End Function

End Class
