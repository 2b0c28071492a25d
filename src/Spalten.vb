' Rebuilds a grid's columns from the column definitions stored for a table name, setting caption,
' bound field, checkbox display and width for each definition row.
Option Strict On
Option Explicit On

Imports System
Imports System.Data
Imports C1.Win.C1TrueDBGrid
Imports EDOKALib.DataAccess
Imports EDOKALib.Common.Tools

Public Class Spalten

#Region "Public Shared Functions"

    Public Shared Sub FillGridColumns(ByVal tableName As String, ByRef grid As C1.Win.C1TrueDBGrid.C1TrueDBGrid)
        Try
            Dim ds As New DataSet
            Dim dr As DataRow
            Dim i As Integer

            EDOKALib.DataAccess.Spalten.GetListe(tableName, ds)

            ' When no definition rows come back, the grid keeps its old columns untouched.
            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    grid.Columns.Clear()
                    ' Both column lists are cleared so that the display column at index i lines up
                    ' with the data column added at index i.
                    grid.Splits(0).DisplayColumns.Clear()

                    i = 0
                    'Alle Spalten der Tabelle hinzufügen
                    For Each dr In ds.Tables(0).Rows
                        ' Add returns the new column's index, and the same index is used for the
                        ' data column and its display column.
                        i = grid.Columns.Add(New C1.Win.C1TrueDBGrid.C1DataColumn)
                        grid.Columns(i).Caption = CToString(dr.Item("spalte"))
                        grid.Columns(i).DataField = CToString(dr.Item("tabellenspalte"))

                        If CToBool(dr.Item("alsHacken")) Then
                            grid.Columns(i).ValueItems.Presentation = PresentationEnum.CheckBox
                        End If

                        grid.Splits(0).DisplayColumns(i).Width = EDOKALib.Common.Tools.CToInt32(dr.Item("Breite"))
                        grid.Splits(0).DisplayColumns(i).Visible = True

                        i = i + 1
                    Next
                End If
            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

#End Region

End Class
