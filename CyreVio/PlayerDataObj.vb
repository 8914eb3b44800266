' Keeps one shared DataSet of players and answers name, disk size and playlist queries against its
' "tbl_player" table, looked up by IP address. Instance lazily creates the single object, and
' SetData must hand it the DataSet before any other method runs, since every member reads ds. Each
' lookup filters rows with a Select expression on the "IP Address" column, and most use only the
' first match. Playlists are kept in the rows as XML strings from PlayListObj.Serialize.
' AddPlayList and AddLastLoadedPlayList also store the whole DataSet, converted to XML, in the
' ipData setting.
Imports CyreVio.Utilities

Public Class PlayerDataObj
    'Singleton
    Private Shared m_instance As PlayerDataObj
    Private ds As DataSet
    Public Shared Function Instance() As PlayerDataObj
        If m_instance Is Nothing Then
            m_instance = New PlayerDataObj
        End If
        Return m_instance
    End Function

    ''' <summary>
    ''' Protected, so code outside the class and its subclasses has to go through Instance.
    ''' </summary>
    Protected Sub New()

    End Sub
    Public Sub SetData(ByRef ds As DataSet)
        ' Keeps a reference to the caller's DataSet, so every edit made here changes that same
        ' DataSet.
        Me.ds = ds
    End Sub
    Public Sub Restore()

    End Sub
    Public Sub Save()
    End Sub
    Public Function GetPlayerName(ByVal ip As String) As String
        Dim filter As String = "[IP Address]='" + ip + "'"
        Dim matches() As DataRow
        matches = ds.Tables("tbl_player").Select(filter)
        ' An empty array has upper bound -1, so this tests for at least one match, the same as
        ' Length <> 0 used elsewhere.
        If matches.GetUpperBound(0) <> -1 Then
            ' Reads the first match's second column by index rather than by name, so the column
            ' order of tbl_player matters here.
            Return (matches(0)(1)).ToString
        Else
            Return ""
        End If
    End Function

    Public Function GetPlayListObj(ByVal ip As String) As PlayListObj
        Dim filter As String = "[IP Address]='" + ip + "'"
        Dim matches() As DataRow
        matches = ds.Tables("tbl_player").Select(filter)
        If matches.Length <> 0 Then
            If Not IsDBNull(matches(0).Item("Play List")) Then
                Dim xmlString As String
                xmlString = CType(matches(0).Item("Play List"), String)
                Return PlayListObj.DeSerialize(xmlString)
            End If
        End If
        ' No matching row and an empty Play List cell both return an empty playlist, so callers
        ' cannot tell the two cases apart.
        Return New PlayListObj

    End Function

    Public Enum AddPlayerOpt
        OVERWRITE_IF_EXISTING
        PROMPT_IF_EXISTING
        SKIP_IF_EXISTING
    End Enum

    ''' <summary>
    ''' Adds a player to the database
    ''' </summary>
    ''' <param name="ip"></param>
    ''' <param name="PlayerName"></param>
    ''' <returns>returns FALSE if the IP address is duplicated and option is not to overwrite. True if success.</returns>
    ''' <remarks></remarks>
    Public Function AddPlayer(ByVal ip As String, ByVal PlayerName As String, ByVal DiskSize As Integer, ByVal DiskUnit As String, ByVal Opt As AddPlayerOpt) As Boolean
        Dim filter As String = "[IP Address]='" + ip + "'"
        Dim matches() As DataRow
        matches = ds.Tables("tbl_player").Select(filter)
        If matches.Length <> 0 Then
            ' For an existing row, OVERWRITE removes it, PROMPT asks the user and removes it only
            ' on OK, and SKIP leaves it in place. A refusal or skip returns False without touching
            ' the table.
            If Opt = AddPlayerOpt.OVERWRITE_IF_EXISTING Then
                'delete any duplicate
                DeletePlayer(ip)

            ElseIf Opt = AddPlayerOpt.PROMPT_IF_EXISTING Then
                Dim result As DialogResult
                result = CodeProject.Dialog.MsgBox.Show(Me, "Duplicate Entry for IP: " + ip + vbCrLf + "OK to overwrite?", "", MessageBoxButtons.OKCancel)
                If result = Windows.Forms.DialogResult.OK Then
                    DeletePlayer(ip)
                Else
                    Return False
                End If

            Else    'SKIP IF EXISTING
                Return False

            End If
        End If
        ' Only name, IP and disk values are set on the new row; the playlist cells are filled
        ' later by AddPlayList or AddLastLoadedPlayList.
        Dim newRow As DataRow
        newRow = ds.Tables("tbl_player").NewRow

        newRow("Player Name") = PlayerName
        newRow("IP Address") = ip
        newRow("Disk Size") = DiskSize
        newRow("Disk Unit") = DiskUnit

        ' Unlike the playlist methods, adding a player does not write the DataSet to the ipData
        ' setting.
        ds.Tables("tbl_player").Rows.Add(newRow)
        Return True


    End Function
    Public Sub AddPlayList(ByVal ip As String, ByVal plo As PlayListObj)
        Dim filter As String = "[IP Address]='" + ip + "'"
        Dim matches() As DataRow
        matches = ds.Tables("tbl_player").Select(filter)
        If matches.Length <> 0 Then
            ' Only the first row with this IP gets the serialized playlist.
            matches(0).Item("Play List") = plo.Serialize
        End If

        ' Runs even when no row matched, so the setting is rewritten with the current DataSet on
        ' every call.
        My.Settings.ipData = ConvertDataSetToXML(ds)

    End Sub
    Public Sub AddLastLoadedPlayList(ByVal ip As String, ByVal plo As PlayListObj)
        Dim filter As String = "[IP Address]='" + ip + "'"
        Dim matches() As DataRow
        matches = ds.Tables("tbl_player").Select(filter)
        If matches.Length <> 0 Then
            matches(0).Item("Last Play List") = plo.Serialize
        End If

        My.Settings.ipData = ConvertDataSetToXML(ds)

    End Sub
    Public Sub DeletePlayer(ByVal ip As String)
        Dim filter As String = "[IP Address]='" + ip + "'"
        Dim matches() As DataRow
        matches = ds.Tables("tbl_player").Select(filter)
        ' Every row with this IP is marked deleted, not only the first.
        For Each r As DataRow In matches
            r.Delete()
        Next
        ' AcceptChanges drops the rows marked deleted from the table, so GetPlayerCount and
        ' GetPlayerObjList no longer count or list them.
        ds.Tables("tbl_player").AcceptChanges()


    End Sub
    Public Sub DeleteAllPlayers()
        ' Clears the rows directly; nothing is written to the ipData setting here.
        ds.Tables("tbl_player").Rows.Clear()

    End Sub
    Public Sub UpdatePlayer(ByVal ip As String, ByVal PlayerName As String, ByVal DiskSize As Integer, ByVal DiskUnit As String)
        Dim filter As String = "[IP Address]='" + ip + "'"
        Dim matches() As DataRow
        matches = ds.Tables("tbl_player").Select(filter)
        For Each r As DataRow In matches
            r.Item("Player Name") = PlayerName
            r.Item("Disk Size") = DiskSize
            r.Item("Disk Unit") = DiskUnit
        Next
        ' Commits the edits to every matching row, leaving the table with no pending changes.
        ds.Tables("tbl_player").AcceptChanges()

    End Sub
    Public Function GetPlayerObjList() As List(Of PlayerObj)
        Dim plo_list As New List(Of PlayerObj)
        Dim rw As DataRow
        For Each rw In ds.Tables("tbl_player").Rows
            plo_list.Add(RowToPlayerObj(rw))
        Next
        Return plo_list

    End Function
    ''' <summary>
    ''' Returns the number of entries in the Database
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetPlayerCount() As Integer
        Return ds.Tables("tbl_player").Rows.Count
    End Function

    Public Function GetLastLoadedPlayListObj(ByVal ip As String) As PlayListObj
        Dim filter As String = "[IP Address]='" + ip + "'"
        Dim matches() As DataRow
        matches = ds.Tables("tbl_player").Select(filter)
        If matches.Length <> 0 Then
            If Not IsDBNull(matches(0).Item("Last Play List")) Then
                Dim xmlString As String
                xmlString = CType(matches(0).Item("Last Play List"), String)
                Return PlayListObj.DeSerialize(xmlString)
            End If
        End If
        Return New PlayListObj
    End Function
    Public Function GetDiskSizeInt(ByVal ip As String) As Integer
        Dim filter As String = "[IP Address]='" + ip + "'"
        Dim matches() As DataRow
        matches = ds.Tables("tbl_player").Select(filter)
        ' -1 is returned both for an unknown IP and for an empty Disk Size cell.
        If matches.GetUpperBound(0) <> -1 Then
            If IsDBNull(matches(0).Item("Disk Size")) Then
                Return -1
            Else
                Return CInt(matches(0).Item("Disk Size"))
            End If
        Else
            Return -1
        End If
    End Function
    Public Function GetDiskUnit(ByVal ip As String) As String
        Dim filter As String = "[IP Address]='" + ip + "'"
        Dim matches() As DataRow
        matches = ds.Tables("tbl_player").Select(filter)
        If matches.GetUpperBound(0) <> -1 Then
            If IsDBNull(matches(0).Item("Disk Unit")) Then
                Return -1
            Else
                Return CStr(matches(0).Item("Disk Unit"))
            End If
        Else
            Return -1
        End If
    End Function
   

    Public Function GetDiskSizeLong(ByVal ip As String) As Long
        Dim filter As String = "[IP Address]='" + ip + "'"
        Dim matches() As DataRow
        matches = ds.Tables("tbl_player").Select(filter)
        If matches.GetUpperBound(0) <> -1 Then
            If IsDBNull(matches(0).Item("Disk Size")) Then
                Return -1
            Else
                'at this point we need to know the units
                Dim nDiskSize As Integer
                ' Read as Integer, then widened to Long before the multiply below.
                nDiskSize = CInt(matches(0).Item("Disk Size"))
                If IsDBNull(matches(0).Item("Disk Unit")) Then
                    Return -1
                Else
                    'Now we know units and size, so we can do a multiply
                    If nDiskSize < 0 Then Return -1
                    ' Any unit other than "MB" is treated as gigabytes. Converting to Long before
                    ' multiplying keeps large sizes from overflowing Integer: 250 with "GB" gives
                    ' 250,000,000,000, and 512 with "MB" gives 512,000,000.
                    If matches(0).Item("Disk Unit") = "MB" Then
                        Return CLng(nDiskSize) * 1000000
                    Else
                        'Presuming GB
                        Return CLng(nDiskSize) * 1000000000
                    End If
                End If
            End If
        Else
            Return -1
        End If


    End Function

    Public Function GetPlayerObj(ByVal Ip As String) As PlayerObj
        Dim filter As String = "[IP Address]='" + Ip + "'"
        Dim matches() As DataRow
        matches = ds.Tables("tbl_player").Select(filter)
        ' With no match, a new PlayerObj is returned with an empty name, empty IP and an empty
        ' playlist.
        If matches.GetUpperBound(0) <> -1 Then
            Return RowToPlayerObj(matches(0))
        Else
            'shouldn't happen
            Return New PlayerObj
        End If

    End Function
    ''' <summary>
    ''' Builds a PlayerObj from one row, using empty strings for a missing name or IP and -1 for an
    ''' unknown disk size.
    ''' </summary>
    Private Function RowToPlayerObj(ByVal r As DataRow) As PlayerObj
        'get the object into a PlayerObj
        Dim strName As String = ""
        Dim strIP As String = ""
        Dim nDiskSize As Long
        If Not IsDBNull(r.Item("Player Name")) Then
            strName = r.Item("Player Name")
        End If
        If Not IsDBNull(r.Item("IP Address")) Then
            strIP = r.Item("IP Address")
        End If

        nDiskSize = -1
        If Not IsDBNull(r.Item("Disk Size")) Then
            Dim nDiskSizeInt As Long
            nDiskSizeInt = CLng(r.Item("Disk Size"))

            ' The size is scaled to bytes only when a unit is present and the stored size is not
            ' -1; otherwise DiskSize stays -1. For 4 with "MB", the result is 4,000,000.
            If Not IsDBNull(r.Item("Disk Unit")) AndAlso nDiskSizeInt <> -1 Then
                Dim DiskUnit As String
                DiskUnit = r.Item("Disk Unit")

                If DiskUnit = "MB" Then
                    nDiskSize = nDiskSizeInt * 1000000
                Else
                    'Presuming GB
                    nDiskSize = nDiskSizeInt * 1000000000  'billions!
                End If
            End If
        End If

        Dim plo As PlayListObj
        ' A stored playlist is deserialized into the player; without one, the two-argument
        ' constructor gives the player an empty PlayListObj.
        If Not IsDBNull(r.Item("Play List")) Then
            Dim xmlString As String
            xmlString = r.Item("Play List")
            plo = PlayListObj.DeSerialize(xmlString)
            Dim p As New PlayerObj(strName, strIP, plo)
            p.DiskSize = nDiskSize
            Return p
        Else
            'no playlist present
            Dim p As New PlayerObj(strName, strIP)
            p.DiskSize = nDiskSize
            Return p

        End If


    End Function


End Class
