''' <summary>
''' Builds a ListView that mirrors the first table of any DataSet. It adds one column header per
''' DataColumn, named after it, and one item per DataRow holding each cell's text in column order. A
''' null DataSet, or one without tables, leaves the ListView unchanged.
''' </summary>
Public Class clsListView

    Friend Shared Sub FillDynamicListView(ByRef lvwListView As ListView, ByRef dtsData As DataSet)

        Dim csColumnHeader As ColumnHeader
        Dim iTotalColumn As Integer
        Dim tblTable As DataTable
        Dim meItemEnumerator As IEnumerator
        Dim isItems() As String
        Dim lvItem As ListViewItem

        Dim tblColumn As DataColumn
        Dim dtcColumnEnumerator As IEnumerator

        Try

            If IsNothing(dtsData) Then
                Return
            End If

            If dtsData.Tables.Count < 1 Then
                Return
            End If

            With lvwListView
                ' Clear removes the previous columns as well as the items, so results from a
                ' differently shaped query do not mix with the old ones.
                .Clear()


                tblTable = dtsData.Tables(0)

                'Populate column base on data structure
                '---------------------------------------

                'total table column
                dtcColumnEnumerator = tblTable.Columns.GetEnumerator

                ' Headers follow the table's column order, which the row loop below relies on
                ' because it reads cells by position.
                While dtcColumnEnumerator.MoveNext
                    tblColumn = CType(dtcColumnEnumerator.Current, DataColumn)
                    csColumnHeader = New ColumnHeader
                    csColumnHeader.Text = tblColumn.ColumnName

                    lvwListView.Columns.Add(csColumnHeader)
                End While

                tblTable = Nothing

                'Populate rows base on number of column
                '--------------------------------------
                ReDim isItems(dtsData.Tables(0).Columns.Count)

                meItemEnumerator = dtsData.Tables(0).Rows.GetEnumerator

                While meItemEnumerator.MoveNext
                    ' Each row fills the same array from index 0. For columns Name and Qty, a row
                    ' (Bolt, 5) becomes an item with text Bolt and subitem 5.
                    For iTotalColumn = 0 To (dtsData.Tables(0).Columns.Count - 1)
                        isItems(iTotalColumn) = CType(meItemEnumerator.Current, DataRow)(iTotalColumn).ToString
                    Next
                    lvItem = New ListViewItem(isItems)

                    .Items.Add(lvItem)

                End While

            End With
        Catch ex As Exception
            Throw ex
        End Try



    End Sub

End Class
