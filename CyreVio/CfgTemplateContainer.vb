' Holds configuration templates as rows of one DataTable whose string columns come from
' HD300ZXConfig.GetColumnNames, and looks templates up by the "Title" column. Configs go in
' through ExportRow and come out through ImportRow, so both must follow that same column order.
' The whole set round-trips through XML by way of the enclosing DataSet.
Imports System.Data.OleDb
Imports System.IO
Imports System.Xml
Public Class CfgTemplateContainer
    Private ds As DataSet
    Private dt As DataTable
    Private mTemplateList As List(Of HD300ZXConfig)
    Public Sub New()
        ds = New DataSet("DataSet")
        dt = New DataTable("Template")
        ds.Tables.Add(dt)
        Dim cnames() As String
        Dim c As HD300ZXConfig = New HD300ZXConfig
        cnames = c.GetColumnNames
        Dim cName As String
        For Each cName In cnames
            dt.Columns.Add(cName, GetType(String))
        Next

    End Sub
    Public Sub AddTemplate(ByVal obj As HD300ZXConfig)
        ' The table has no primary key, so LoadDataRow always appends a row; adding the same title
        ' twice leaves two rows.
        dt.LoadDataRow(obj.ExportRow, True)
    End Sub
    Public Sub RemoveTemplate(ByVal titleStr As String)
        Dim r As DataRow
        Dim i As Integer
        For i = 0 To dt.Rows.Count - 1
            r = dt.Rows(i)
            If titleStr = r("Title") Then
                'found, so remove
                dt.Rows.Remove(r)
                ' Stopping at the first match also avoids indexing past the row count, which
                ' shrank with the removal.
                Exit For
            End If
        Next
    End Sub
    Public Function GetTemplateList() As String()
        Dim r As DataRow
        ' One slot more than the rows, so an empty table still gives a valid array below.
        Dim clist(dt.Rows.Count) As String
        Dim i As Integer
        For i = 0 To dt.Rows.Count - 1
            r = dt.Rows(i)
            clist(i) = r("Title")
        Next
        ' With three rows, clist has four slots, the loop leaves i at 3, and this trims the array
        ' to three titles. With no rows, i stays 0 and the array becomes empty.
        ReDim Preserve clist(i - 1)
        Return clist
    End Function
    Public Function TemplateInList(ByVal name As String) As Boolean
        Dim r As DataRow
        Dim i As Integer
        For i = 0 To dt.Rows.Count - 1
            r = dt.Rows(i)
            If name = r("Title") Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Function GetTemplate(ByVal title As String) As HD300ZXConfig
        Dim r As DataRow
        Dim i As Integer
        ' If no row matches, this default config is returned unchanged. Each matching row is
        ' imported into it in turn.
        Dim c As HD300ZXConfig = New HD300ZXConfig
        For i = 0 To dt.Rows.Count - 1
            r = dt.Rows(i)
            If title = r("Title") Then
                'found, so export to the config
                c.ImportRow(r.ItemArray)
            End If
        Next
        Return c
    End Function

    'Populate element from xml
    Public Sub PopulateFromXML(ByVal xmltext As String)
        Dim mySR As New StringReader(xmltext)
        Dim myXR As New XmlTextReader(mySR)
        myXR.XmlResolver = Nothing
        myXR.DtdProcessing = DtdProcessing.Prohibit
        Try
            ' Rows are read into the existing dataset, so they add to any templates already held
            ' instead of replacing them.
            ds.ReadXml(myXR)
        Catch ex As Exception
        End Try
    End Sub
    Public Function ConvertToXML() As String
        Return Utilities.ConvertDataSetToXML(ds)
    End Function

End Class
