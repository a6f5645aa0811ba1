''' <summary>Items with a sort key and an ArrayList sorter (shell sort by ascending key).</summary>
Namespace NSDSort

    Public Class Item_StringSort
        Public Key As String
        Public Data As Object
        Public Sub New(ByVal StrVal_Key As String, ByVal ObjVal_Data As Object)
            Key = StrVal_Key
            Data = ObjVal_Data
        End Sub
    End Class

    Public Class Item_Int32Sort
        Public Key As Integer
        Public Data As Object
        Public Sub New(ByVal IntVal_Key As Integer, ByVal ObjVal_Data As Object)
            Key = IntVal_Key
            Data = ObjVal_Data
        End Sub
    End Class

    ''' <summary>Sorts List (an ArrayList of Item_StringSort or Item_Int32Sort) in place by key.</summary>
    Public Class NSDArrayListDataSort
        Implements IDisposable

        Public List As ArrayList

        ''' <summary>Ordinal order of the keys; Nothing sorts first.</summary>
        Public Sub ShellSort_ItemStringSort()
            ' CompareOrdinal orders by character code, so "B" sorts before "a".
            ShellSort(Function(a, b) String.CompareOrdinal(DirectCast(a, Item_StringSort).Key, DirectCast(b, Item_StringSort).Key))
        End Sub

        Public Sub ShellSort_ItemInt32Sort()
            ShellSort(Function(a, b) DirectCast(a, Item_Int32Sort).Key.CompareTo(DirectCast(b, Item_Int32Sort).Key))
        End Sub

        ''' <summary>
        ''' The gap starts at half the item count and is halved after each pass down to 1, so the
        ''' last pass is a plain insertion sort and leaves the list fully ordered; five items use
        ''' gaps 2 then 1. An empty or one-item list gives a gap of 0 and nothing moves. Items with
        ''' equal keys can change their relative order.
        ''' </summary>
        Private Sub ShellSort(ByVal Compare As Func(Of Object, Object, Integer))
            If List Is Nothing Then Exit Sub
            Dim Gap As Integer = List.Count \ 2
            Do While Gap > 0
                For i As Integer = Gap To List.Count - 1
                    Dim Item As Object = List(i)
                    Dim j As Integer = i
                    ' The comparison must be strictly greater than 0, so equal keys stop the
                    ' shift; larger items slide up one gap at a time to open a hole for Item.
                    Do While j >= Gap AndAlso Compare(List(j - Gap), Item) > 0
                        List(j) = List(j - Gap)
                        j -= Gap
                    Loop
                    List(j) = Item
                Next
                Gap \= 2
            Loop
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
