' Orders ListView rows by the text of one column, for use as a ListView's item sorter. Columns
' listed at construction are compared as dates parsed with the invariant culture, and fall back to
' case-insensitive text when either value fails to parse. Callers set SortColumn and Order before
' a sort; while Order is None every pair compares equal.
Imports System.Collections
Imports System.Windows.Forms

Public Class ListViewColumnSorter
    Implements System.Collections.IComparer

    Private ColumnToSort As Integer
    Private OrderOfSort As SortOrder
    Private ObjectCompare As CaseInsensitiveComparer
    ''' <summary>
    ''' Indices of the columns compared as dates; the constructor replaces this empty list with the
    ''' caller's list.
    ''' </summary>
    Private m_DateTimeColumns As List(Of Integer) = New List(Of Integer)()

    Public Sub New(lst As List(Of Integer))
        m_DateTimeColumns = lst
        ColumnToSort = 0
        OrderOfSort = SortOrder.None
        ObjectCompare = New CaseInsensitiveComparer()
    End Sub

    Public Function Compare(x As Object, y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim compareResult As Integer
        Dim listviewX As ListViewItem
        Dim listviewY As ListViewItem
        listviewX = CType(x, ListViewItem)
        listviewY = CType(y, ListViewItem)

        ' A parse failure on either row sends that pair to a plain text comparison, so mixed or
        ' blank cells still sort.
        If m_DateTimeColumns.Contains(ColumnToSort) Then
            Try

                Dim dtX As DateTime = DateTime.Parse(listviewX.SubItems(ColumnToSort).Text, System.Globalization.CultureInfo.InvariantCulture)
                Dim dtY As DateTime = DateTime.Parse(listviewY.SubItems(ColumnToSort).Text, System.Globalization.CultureInfo.InvariantCulture)

                ' Dates compare chronologically: invariant "01/02/2020" (Jan 2) sorts after
                ' "12/31/2019", although as text it sorts before.
                compareResult = ObjectCompare.Compare(dtX, dtY)

            Catch ex As Exception
                ' squash
                compareResult = ObjectCompare.Compare(listviewX.SubItems(ColumnToSort).Text, listviewY.SubItems(ColumnToSort).Text)
            End Try
        Else
            compareResult = ObjectCompare.Compare(listviewX.SubItems(ColumnToSort).Text, listviewY.SubItems(ColumnToSort).Text)
        End If

        If OrderOfSort = SortOrder.Ascending Then
            Return compareResult
        ElseIf OrderOfSort = SortOrder.Descending Then
            ' Descending just negates the ascending result.
            Return (-compareResult)
        Else
            ' SortOrder.None reports every pair as equal.
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Must be a subitem index that exists on every row being compared.
    ''' </summary>
    Public Property SortColumn() As Integer
        Set(Value As Integer)
            ColumnToSort = Value
        End Set
        Get
            Return ColumnToSort
        End Get
    End Property

    Public Property Order() As System.Windows.Forms.SortOrder
        Set(Value As SortOrder)
            OrderOfSort = Value
        End Set
        Get
            Return OrderOfSort
        End Get
    End Property
End Class
