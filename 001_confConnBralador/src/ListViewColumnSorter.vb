' Orders ListViewItem objects as an IComparer. Compare reads the text of one sub-item column from
' each item, ranks the pair by the chosen sort type, then keeps, flips or cancels that result
' according to the sort order. Compare reads SortColumn, Order and SortType on every call, so a
' change to them takes effect at the next sort.
Imports System.Windows.Forms

Public Class ListViewColumnSorter
    Implements IComparer

    ''' <summary>
    ''' Index into each item's SubItems, where 0 is the item's own text. An index past the last
    ''' sub-item makes Compare throw.
    ''' </summary>
    Private ColumnToSort As Integer
    Private OrderOfSort As SortOrder
    Private ObjectCompare As CaseInsensitiveComparer
    Enum enumSortType
        AlphaSort
        NumericSort
        DateSort
    End Enum

    Private TypeOfSort As enumSortType = enumSortType.AlphaSort

    Public Sub New()
        ColumnToSort = 0
        OrderOfSort = SortOrder.None

        ObjectCompare = New CaseInsensitiveComparer
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
                             Implements IComparer.Compare

        Dim compareResult As Integer
        Dim listviewY, listviewX As ListViewItem

        listviewX = CType(x, ListViewItem)
        listviewY = CType(y, ListViewItem)

        Select Case TypeOfSort
            Case enumSortType.AlphaSort, enumSortType.DateSort          ' Compare the two items
                ' AlphaSort and DateSort both compare the column text as strings, ignoring case,
                ' so "10" sorts before "9" and "b" equals "B".
                compareResult = ObjectCompare.Compare(listviewX.SubItems(ColumnToSort).Text, listviewY.SubItems(ColumnToSort).Text)
            Case enumSortType.NumericSort
                Dim xVal, yVal As Integer
                ' CInt throws on text it cannot convert, such as an empty cell. With numeric text,
                ' "10" against "9" gives 10 > 9 and a result of 1.
                xVal = CInt(listviewX.SubItems(ColumnToSort).Text)
                yVal = CInt(listviewY.SubItems(ColumnToSort).Text)
                If xVal = yVal Then
                    compareResult = 0
                ElseIf xVal > yVal Then
                    compareResult = 1
                Else
                    compareResult = -1
                End If


        End Select


        ' Calculate correct return value based on object comparison
        If (OrderOfSort = SortOrder.Ascending) Then
            Return compareResult
        ElseIf (OrderOfSort = SortOrder.Descending) Then
            Return (-compareResult)
        Else
            ' While Order stays at SortOrder.None, as the constructor leaves it, every pair
            ' compares equal.
            Return 0
        End If
    End Function

    Public Property SortColumn() As Integer
        Set(ByVal Value As Integer)
            ColumnToSort = Value
        End Set
        Get
            Return ColumnToSort
        End Get
    End Property

    Public Property Order() As SortOrder
        Set(ByVal Value As SortOrder)
            OrderOfSort = Value
        End Set
        Get
            Return OrderOfSort
        End Get
    End Property

    Public Property SortType() As enumSortType
        Set(ByVal Value As enumSortType)
            TypeOfSort = Value
        End Set
        Get
            Return TypeOfSort
        End Get
    End Property

End Class
