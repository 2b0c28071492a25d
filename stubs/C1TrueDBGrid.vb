' Stand-in for the outside grid control C1.Win.C1TrueDBGrid, which no registry serves. It holds
' only what Spalten.FillGridColumns uses: the data columns and the display columns of each split,
' without drawing anything.
Namespace C1.Win.C1TrueDBGrid

    Public Enum PresentationEnum
        ' 0, the default, shows the value as text.
        CheckBox = 1
    End Enum

    Public Class C1TrueDBGrid
        Private _splits As New List(Of Split)
        Private _columns As C1DataColumnCollection

        ''' <summary>
        ''' A new grid has one split.
        ''' </summary>
        Public Sub New()
            _splits.Add(New Split)
            _columns = New C1DataColumnCollection(_splits)
        End Sub

        Public ReadOnly Property Columns() As C1DataColumnCollection
            Get
                Return _columns
            End Get
        End Property

        Public ReadOnly Property Splits() As List(Of Split)
            Get
                Return _splits
            End Get
        End Property
    End Class

    Public Class C1DataColumnCollection
        Private _columns As New List(Of C1DataColumn)
        Private _splits As List(Of Split)

        Friend Sub New(ByVal splits As List(Of Split))
            _splits = splits
        End Sub

        ''' <summary>
        ''' Adds the column and its display column to each split; returns the column's index.
        ''' </summary>
        Public Function Add(ByVal column As C1DataColumn) As Integer
            _columns.Add(column)
            For Each s As Split In _splits
                s.DisplayColumns.Add(New C1DisplayColumn)
            Next
            Return _columns.Count - 1
        End Function

        Public Sub Clear()
            _columns.Clear()
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As C1DataColumn
            Get
                Return _columns(index)
            End Get
        End Property
    End Class

    Public Class C1DataColumn
        Private _valueItems As New ValueItems

        Public Property Caption() As String
        Public Property DataField() As String

        Public ReadOnly Property ValueItems() As ValueItems
            Get
                Return _valueItems
            End Get
        End Property
    End Class

    Public Class ValueItems
        Public Property Presentation() As PresentationEnum
    End Class

    Public Class Split
        Private _displayColumns As New List(Of C1DisplayColumn)

        Public ReadOnly Property DisplayColumns() As List(Of C1DisplayColumn)
            Get
                Return _displayColumns
            End Get
        End Property
    End Class

    Public Class C1DisplayColumn
        Public Property Width() As Integer
        Public Property Visible() As Boolean
    End Class

End Namespace
