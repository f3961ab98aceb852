' Builds DataTables of killed and dead pixel positions from data fetched through the TicCommands
' object given to the constructor. Both tables get the same three read-only Int32 columns, Index,
' Row and Column. Index is numbered from 1 over the rows actually added, so skipped entries leave
' no gaps. Killed pixels come from a single list read in 4-entry records, while dead pixels are
' requested column by column for columns 0 to 319. In both, an entry equal to 255 marks something
' to skip.
Namespace TIC

Public Class PixelCorrection

    Private cmd As TicCommands

    Private Const KILL_PIXEL_TABLE As String = "Kill Pixel Table"
    Private Const DEAD_PIXEL_TABLE As String = "Dead Pixel Table"

    Public Sub New(ByVal cmd As TicCommands)
        Me.cmd = cmd
    End Sub

    ''' <summary>
    ''' Walks 16 records of 4 entries each, so the list must hold at least 64 entries. A record is
    ''' kept only if none of its first three entries is 255. Row is entry 0, and Column joins
    ''' entries 1 and 2 as high and low byte: for example 1 and 44 give 1 * 256 Or 44 = 300. The
    ''' fourth entry of each record is never read.
    ''' </summary>
    Public Function getKilledPixelDataSet() As DataTable

        Dim index As Integer = 0
        Dim indexCount As Integer = 1

        Dim killedPixelTable As New DataTable(KILL_PIXEL_TABLE)
        Dim colList As New ArrayList()
        colList = cmd.getKilledPixels()

        Dim colIndex As DataColumn = New DataColumn("Index")
        colIndex.ReadOnly = True
        colIndex.DataType = System.Type.GetType("System.Int32")
        killedPixelTable.Columns.Add(colIndex)

        Dim colRowValue As DataColumn = New DataColumn("Row")
        colRowValue.ReadOnly = True
        colRowValue.DataType = System.Type.GetType("System.Int32")
        killedPixelTable.Columns.Add(colRowValue)

        Dim colColumnValue As DataColumn = New DataColumn("Column")
        colColumnValue.ReadOnly = True
        colColumnValue.DataType = System.Type.GetType("System.Int32")
        killedPixelTable.Columns.Add(colColumnValue)

        Dim killedPixelRow As DataRow
        Dim i As Integer = 1
        For i = 1 To 16
            killedPixelRow = killedPixelTable.NewRow()
            ' Provisional value, replaced by indexCount when the record is kept; rejected rows are
            ' never added to the table.
            killedPixelRow.Item("Index") = i

            If ((colList(index) <> 255) And (colList(index + 1) <> 255) And (colList(index + 2) <> 255)) Then

                killedPixelRow.Item("Index") = indexCount
                killedPixelRow.Item("Row") = colList(index)
                killedPixelRow.Item("Column") = colList(index + 1) * 256 Or colList(index + 2)

                killedPixelTable.Rows.Add(killedPixelRow)

                indexCount = indexCount + 1
            End If

            ' Steps over the whole 4-entry record, including the unread fourth entry.
            index = index + 4
        Next


        Return killedPixelTable

    End Function

    ''' <summary>
    ''' Asks the device for each column from 0 to 319 in turn. The first two entries of each reply
    ''' are a high and low byte header. A reply of exactly two entries whose header equals the
    ''' column means no dead pixels; for example, column 300 answering [1, 44] is skipped. Otherwise
    ''' the header is removed, and each remaining entry other than 255 becomes a row at that column.
    ''' </summary>
    Public Function getDeadPixelDataSet() As DataTable
        Const INVALID_ROW_INDEX As Integer = 255

        Dim deadPixelTable As New DataTable(DEAD_PIXEL_TABLE)

        Dim colIndex As DataColumn = New DataColumn("Index")
        colIndex.ReadOnly = True
        colIndex.DataType = System.Type.GetType("System.Int32")
        deadPixelTable.Columns.Add(colIndex)

        Dim colRowValue As DataColumn = New DataColumn("Row")
        colRowValue.ReadOnly = True
        colRowValue.DataType = System.Type.GetType("System.Int32")
        deadPixelTable.Columns.Add(colRowValue)

        Dim colColumnValue As DataColumn = New DataColumn("Column")
        colColumnValue.ReadOnly = True
        colColumnValue.DataType = System.Type.GetType("System.Int32")
        deadPixelTable.Columns.Add(colColumnValue)


        Dim rowIndex As Integer = 1
        Dim theRow As Integer
        For theColumn As Integer = 0 To 319
            Dim theDeadRowList As ArrayList = cmd.getDeadPixelData(theColumn)
            If Not (theDeadRowList.Count() = 2 And (theDeadRowList(0) * 256 + theDeadRowList(1) = theColumn)) Then
                theDeadRowList.RemoveRange(0, 2)
                For Each theRow In theDeadRowList
                    If theRow <> INVALID_ROW_INDEX Then
                        Dim aRow As DataRow = deadPixelTable.NewRow
                        aRow("Index") = rowIndex
                        aRow("Row") = theRow
                        aRow("Column") = theColumn
                        deadPixelTable.Rows.Add(aRow)
                        rowIndex = rowIndex + 1
                    End If

                Next
            End If

        Next
        Return deadPixelTable

    End Function


    ''' <summary>
    ''' Returns the integers 0 to 31 in order.
    ''' </summary>
    Private Function getTestData() As ArrayList
        Dim testData As New ArrayList()
        For j As Integer = 0 To 31
            testData.Add(j)
        Next
        Return testData
    End Function

End Class
End Namespace
