''' <summary>
''' A binding list that sorts when a grid's column header is clicked, comparing through PCompare(Of T).
''' </summary>
Public Class SortableBindingList(Of T)
    Inherits BindingList(Of T)

    Private mIsSorted As Boolean
    Private mSortProperty As PropertyDescriptor
    Private mSortDirection As ListSortDirection

    ''' <summary>
    ''' Returning True is what lets a bound DataGridView sort on a column header click, which ends
    ''' up in ApplySortCore.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSortingCore As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides ReadOnly Property IsSortedCore As Boolean
        Get
            Return mIsSorted
        End Get
    End Property

    Protected Overrides ReadOnly Property SortPropertyCore As PropertyDescriptor
        Get
            Return mSortProperty
        End Get
    End Property

    Protected Overrides ReadOnly Property SortDirectionCore As ListSortDirection
        Get
            Return mSortDirection
        End Get
    End Property

    Protected Overrides Sub ApplySortCore(ByVal prop As PropertyDescriptor, ByVal direction As ListSortDirection)
        ' Items is sorted in place, and that raises no change events of its own; the Reset notice
        ' at the end makes a bound grid reload every row in the new order.
        CType(Items, List(Of T)).Sort(New PCompare(Of T)(prop, direction))
        mSortProperty = prop
        mSortDirection = direction
        mIsSorted = True
        OnListChanged(New ListChangedEventArgs(ListChangedType.Reset, -1))
    End Sub

    ''' <summary>
    ''' Only the flag is cleared; the rows keep their sorted order and the stored property and
    ''' direction stay as they were.
    ''' </summary>
    Protected Overrides Sub RemoveSortCore()
        mIsSorted = False
    End Sub
End Class
