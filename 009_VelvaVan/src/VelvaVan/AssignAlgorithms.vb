' Hands out slot numbers from a shared BitArray in which a set bit marks a used index, and never
' returns an index below 100. AscendingAssign returns one past the highest used index, while
' CompactAssign returns the lowest clear index from 100 up. Each class scans the array once in its
' constructor and then tracks its position through Item, so bits changed on the array directly are
' not seen by NextFree.
Namespace VelvaVan
Public Class AscendingAssign
    Implements IAssignAlgorithm
    Private mList As BitArray
    ''' <summary>
    ''' A value of 99 makes NextFree give 100 when no bit from 100 up is set.
    ''' </summary>
    Private mLastUsed As Integer = 99
    Public Sub New(ByVal List As BitArray)
        mList = List
        FindLast()
    End Sub
    Public Sub Reset() Implements IAssignAlgorithm.Reset
        mList.SetAll(False)
        mLastUsed = 99
    End Sub
    Public Function NextFree() As Integer Implements IAssignAlgorithm.NextFree
        Return mLastUsed + 1
    End Function
    Private Sub FindLast()
        ' Scans down from the top and stops at the first set bit; with bits 100, 101 and 105 set,
        ' mLastUsed becomes 105 and NextFree returns 106.
        For i As Integer = mList.Length - 1 To 100 Step -1
            If mList(i) = True Then
                mLastUsed = i
                Exit For
            End If
        Next
    End Sub
    Public Property Item(ByVal Index As Integer) As Boolean
        Get
            Return mList(Index)
        End Get
        Set(ByVal value As Boolean)
            mList(Index) = value
            ' Clearing a bit never lowers mLastUsed, so after 105 is cleared NextFree still
            ' returns 106.
            If value = True AndAlso (mLastUsed < Index Or mLastUsed = -1) Then
                mLastUsed = Index
            End If
        End Set
    End Property
End Class
Public Class CompactAssign
    Implements IAssignAlgorithm
    Private mList As BitArray
    Private mFirstFree As Integer
    Public Sub New(ByVal List As BitArray)
        mList = List
        mFirstFree = 100
        If List.Count > 0 Then
            FindFirstFree()
        End If
    End Sub
    'Resets the Bitfield
    Public Sub Reset() Implements IAssignAlgorithm.Reset
        mList.SetAll(False)
        mFirstFree = 100
    End Sub
    'returns the first free item
    Public Function NextFree() As Integer Implements IAssignAlgorithm.NextFree
        Return mFirstFree
    End Function
    Public Property Item(ByVal Index As Integer) As Boolean
        Get
            Return mList(Index)
        End Get
        Set(ByVal value As Boolean)
            mList(Index) = value
            If value = True Then
                If mFirstFree = Index Then FindFirstFree()
            ElseIf mFirstFree > Index AndAlso Index > 99 Then
                mFirstFree = Index
            End If
        End Set
    End Property
    'this method starts the search
    'beginning by the current index
    'and continues until an EMPTY
    'space is found
    Private Sub FindFirstFree()
        ' Walks forward from the current position; with 100 and 101 set and 102 clear it stops at
        ' 102, and it stops at mList.Length if every bit is set.
        Do While mFirstFree < mList.Length AndAlso mList(mFirstFree) = True
            mFirstFree += 1
        Loop
    End Sub

End Class
End Namespace
