Imports System.ComponentModel

Friend Class PCompare(Of T)
    Implements IComparer(Of T)

    'Define private properties
    Private Property propDes() As PropertyDescriptor
    Private Property sortDir() As ListSortDirection

    Friend Sub New(ByVal SortProperty As PropertyDescriptor, ByVal SortDirection As ListSortDirection)
        propDes = SortProperty
        sortDir = SortDirection
    End Sub


    ''' <summary>
    ''' A property value of Nothing compares as "".
    ''' </summary>
    Friend Function Compare(ByVal x As T, ByVal y As T) As Integer
        Dim xVal As String = Convert.ToString(propDes.GetValue(x))
        Dim yVal As String = Convert.ToString(propDes.GetValue(y))


        ' A hyphen at position 2 or later is removed, so "1-2" becomes "12". A leading minus sign
        ' is kept.
        If InStr(xVal, "-") >= 2 Then 'XX.XX, -XXXX, -X.XX
            xVal = Replace(xVal, "-", "")
        End If

        If InStr(yVal, "-") >= 2 Then 'XX.XX, -XXXX, -X.XX
            yVal = Replace(yVal, "-", "")
        End If

        ' "$12.50" becomes "12.50" and "12:30" becomes "1230", so money and times can sort as
        ' numbers.
        xVal = xVal.Replace("$", "").Replace("%", "").Replace(":", "").Replace(" ", "")
        yVal = yVal.Replace("$", "").Replace("%", "").Replace(":", "").Replace(" ", "")

        'Sort the Ascending condition
        If sortDir = System.ComponentModel.ListSortDirection.Ascending Then
            ' The numeric order is used only when both values parse; a number sorts before text, so
            ' the order stays consistent. Otherwise the raw strings are compared. Descending order
            ' swaps the arguments.
            If IsNumeric(xVal) And IsNumeric(yVal) Then
                Return Collections.Comparer.Default.Compare(CDbl(xVal), CDbl(yVal))
            ElseIf IsNumeric(xVal) Or IsNumeric(yVal) Then
                Return If(IsNumeric(xVal), -1, 1)
            Else
                Return Collections.Comparer.Default.Compare(xVal, yVal)
            End If

        Else
            'Sort the Descending condition
            If IsNumeric(xVal) And IsNumeric(yVal) Then
                Return Collections.Comparer.Default.Compare(CDbl(yVal), CDbl(xVal))
            ElseIf IsNumeric(xVal) Or IsNumeric(yVal) Then
                Return If(IsNumeric(yVal), -1, 1)
            Else
                Return Collections.Comparer.Default.Compare(yVal, xVal)
            End If

        End If

    End Function

    Private Function IComparer_Compare(ByVal x As T, ByVal y As T) As Integer Implements IComparer(Of T).Compare
        Return Me.Compare(x, y)
    End Function

End Class
