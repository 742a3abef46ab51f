''' <summary>
''' Orders list rows by one of nine columns, 0 to 8, reading the matching Col property of each row
''' and flipping the sign for descending order. Setting Column to the column already in use toggles
''' the direction, and choosing another column restarts in ascending order, so assigning the same
''' index twice alternates the sort. Order can also be set directly, and None makes every pair
''' compare equal.
''' </summary>
Public Class ListViewVirtualItemComparer
    Implements IComparer(Of ListViewVirtualItem)

    Private _column As Integer
    Private _order As SortOrder

    Public Sub New()
        _column = 0
        _order = SortOrder.Ascending
    End Sub

    Public Sub New(ByVal col As Integer)
        _column = col
        _order = SortOrder.Ascending
    End Sub

    ''' <summary>
    ''' None of the constructors checks the range that the Column setter enforces; with an index
    ''' above 8, Compare returns 0 for every pair.
    ''' </summary>
    Public Sub New(ByVal col As Integer, ByVal order As SortOrder)
        _column = col
        _order = order
    End Sub

    Public Property Column() As Integer
        Get
            Return Me._column
        End Get
        Set(ByVal value As Integer)
            ' Only the nine indexes 0 to 8 handled in Compare are accepted.
            If value < 0 OrElse value > 8 Then
                Throw New ArgumentOutOfRangeException()
            End If

            ' Example: with column 2 ascending, setting 2 gives descending, setting 2 again gives
            ' ascending, and setting 5 gives ascending whatever the order was before.
            If Me._column = value Then
                If Me._order = SortOrder.Ascending Then
                    Me._order = SortOrder.Descending
                ElseIf Me._order = SortOrder.Descending Then
                    Me._order = SortOrder.Ascending
                End If
            Else
                Me._order = SortOrder.Ascending
            End If

            Me._column = value
        End Set
    End Property

    Public Property Order() As SortOrder
        Get
            Return Me._order
        End Get
        Set(ByVal value As SortOrder)
            Me._order = value
        End Set
    End Property

    Public Function Compare(ByVal x As ListViewVirtualItem, ByVal y As ListViewVirtualItem) As Integer Implements System.Collections.Generic.IComparer(Of ListViewVirtualItem).Compare
        Dim intReturnValue As Integer = 0

        ' If either item is Nothing, the result stays 0, so a null compares as equal to anything.
        If Not x Is Nothing AndAlso Not y Is Nothing Then
            Select Case Me._column
                Case 0
                    ' String.Compare without options is case-sensitive and uses the current
                    ' culture's rules.
                    intReturnValue = String.Compare(x.Col1, y.Col1)
                Case 1
                    intReturnValue = String.Compare(x.Col2, y.Col2)
                Case 2
                    intReturnValue = String.Compare(x.Col3, y.Col3)
                Case 3
                    intReturnValue = String.Compare(x.Col4, y.Col4)
                Case 4
                    intReturnValue = x.Col5.CompareTo(y.Col5)
                Case 5
                    intReturnValue = String.Compare(x.Col6, y.Col6)
                Case 6
                    intReturnValue = String.Compare(x.Col7, y.Col7)
                Case 7
                    intReturnValue = String.Compare(x.Col8, y.Col8)
                Case 8
                    ' Run counts are compared by subtraction; 7 against 3 gives 4, a positive
                    ' value, so x sorts after y.
                    intReturnValue = x.Col9 - y.Col9
            End Select

            If Me._order = SortOrder.Descending Then
                intReturnValue = -intReturnValue
            ElseIf Me._order = SortOrder.None Then
                intReturnValue = 0
            End If
        End If

        Return intReturnValue
    End Function

End Class
