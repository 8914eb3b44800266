' Binds a DataGridView to a one-table DataSet named "row" and moves its contents to and from XML.
' The table gets one string column for each non-image grid column, named by that column's
' DataPropertyName. Because the grid is bound to this table, rows that are added or read in appear
' in the grid. The getters read back through the grid instead of the table, and skip image columns
' the same way.
Imports System.IO
Imports System.Xml
Public Class DGVXMLContainer
    'class for working with DataGridView control and XML containers
    Private dg As DataGridView
    Private ds As DataSet
    Private dt As DataTable
    Public Sub New(ByRef dgrid As DataGridView)
        dg = dgrid
        ds = New DataSet("DataSet")
        dt = New DataTable("row")
        ds.Tables.Add(dt)
        For r As Integer = 0 To dg.ColumnCount - 1
            ' The test compares the exact type name, so only plain image cells are skipped;
            ' reading rows back uses the same test.
            If (dg.Columns(r).CellType.ToString = "System.Windows.Forms.DataGridViewImageCell") Then
            Else
                dt.Columns.Add(dg.Columns(r).DataPropertyName, GetType(String))
            End If
        Next
        ' Binding through the view manager with DataMember "row" points the grid at the table
        ' created above.
        dg.DataSource = ds.DefaultViewManager
        dg.DataMember = "row"
    End Sub

    'add row
    Public Sub AddRow(ByRef str() As Object)
        ' Values go in table-column order, which leaves out image columns. With no primary key,
        ' each call appends a new row.
        dt.LoadDataRow(str, True)
    End Sub

    'Populate DG from xml
    Public Sub PopulateFromXML(ByVal xmltext As String)
        Dim mySR As New StringReader(xmltext)
        Dim myXR As New XmlTextReader(mySR)
        ' The reader resolves no external resources and refuses DTDs. Rows read in are added to
        ' the existing table, not used to replace it.
        myXR.XmlResolver = Nothing
        myXR.DtdProcessing = DtdProcessing.Prohibit
        Try
            ds.ReadXml(myXR)
        Catch ex As Exception
        End Try
    End Sub

    Public Function ConvertToXML() As String
        Return Utilities.ConvertDataSetToXML(ds)
    End Function
    Public Function GetColumnData(ByVal HeaderText As String) As Object()
        Dim ColIndex As Integer = -1
        For x As Integer = 0 To dg.ColumnCount - 1
            If dg.Columns(x).HeaderText = HeaderText Then
                ColIndex = x
                Exit For
            End If
        Next
        ' An unknown header gives a one-element array holding Nothing, not an empty array; the
        ' image-column case returns the same shape.
        If ColIndex = -1 Then
            Dim blankArr(0) As Object
            Return blankArr
        Else
            Return GetColumnData(ColIndex)
        End If

    End Function

    'OVERLOAD: Getting the Column's data using its index in Datagridview
    Public Function GetColumnData(ByVal ColIndex As Integer) As Object()
        If (dg.Columns(ColIndex).CellType.ToString = "System.Windows.Forms.DataGridViewImageCell") Or _
        ColIndex > dg.ColumnCount - 1 Then
            Dim blankArr(0) As Object
            Return blankArr
        Else
            Dim colData(dg.RowCount - 1) As String
            For i As Integer = 0 To dg.RowCount - 1
                If IsDBNull(dg.Rows(i).Cells(ColIndex).Value) Then
                    ' Null cells come back as "?", so every slot holds a string.
                    colData(i) = "?"
                Else
                    colData(i) = dg.Rows(i).Cells(ColIndex).Value
                End If

            Next
            Return colData
        End If

    End Function
    'get data from dg
    Public Function GetRowData(ByVal RowIndex As Integer) As Object()
        Dim f, r As Integer
        Dim rowData(dg.ColumnCount - 1) As String
        f = 0
        For r = 0 To dg.ColumnCount - 1
            If (dg.Columns(r).CellType.ToString = "System.Windows.Forms.DataGridViewImageCell") Then
            Else
                rowData(f) = dg.Rows(RowIndex).Cells(r).Value
                f += 1
            End If
        Next
        ' Keeps the f filled slots: 4 columns with one image gives f=3, one value per table column.
        ReDim Preserve rowData(f - 1)
        Return rowData
    End Function
End Class
