''' <summary>
''' clsArrays and clsSort.
''' </summary>
Public Class ArraysTests

    Private ReadOnly Arrays As New RennoZo.clsArrays

    <Fact>
    Public Sub SortsMatchesAndSummarisesArrays()
        ' Two points share X = 1, so the expected order shows ties on X are broken by Y.
        Dim Points() As RennoZo.clsMath.pt2D = {New RennoZo.clsMath.pt2D With {.X = 2, .Y = 1}, New RennoZo.clsMath.pt2D With {.X = 1, .Y = 5}, New RennoZo.clsMath.pt2D With {.X = 1, .Y = 2}}
        Dim Sorted = New RennoZo.clsSort().BubbleSortXY(Points)
        Assert.Equal({"1,2", "1,5", "2,1"}, Sorted.Select(Function(P) P.X & "," & P.Y))

        ' "abc" and "cab" both pass the pattern here, while "b" does not.
        Assert.Equal({"abc", "cab"}, Arrays.FindMatching("a*c", {"abc", "cab", "b"}))
        Dim Index As Integer
        ' Index is passed by reference and receives the position of the minimum, here 1 for -1.0.
        Assert.Equal(-1.0, Arrays.ArrayMin({3.5, -1.0, 7.0}, Index))
        Assert.Equal(1, Index)
        Assert.Equal(7.0, Arrays.ArrayMax({3.5, -1.0, 7.0}, Index))
        Assert.Equal(9.5, Arrays.ArraySum({3.5, -1.0, 7.0}))
        Assert.Equal(2.5, Arrays.ArrayAverage({1, 2, 3, 4}))
        ' The mean is 5 and the squared deviations sum to 32; 32 / 8 = 4, whose root is 2, so the
        ' sum is divided by the count, not by the count less one.
        Assert.Equal(2.0, Arrays.ArrayStandardDeviation({2.0, 4, 4, 4, 5, 5, 7, 9}))
        Assert.Equal(3, Arrays.ArrayMedian({1, 2, 3, 4, 5}))
        ' The middle pair is added in a wider type, so it does not overflow the element's type.
        Assert.Equal(CByte(205), Arrays.ArrayMedian(New Byte() {100, 200, 210, 250}))
        ' 20000 + 30000 = 50000 is past Short's 32767, yet the median is 25000.
        Assert.Equal(CShort(25000), Arrays.ArrayMedian(New Short() {1, 20000, 30000, 32000}))
        ' The exact middle is Long.MaxValue - 0.5; the expected Long.MaxValue - 1 shows the half
        ' is dropped.
        Assert.Equal(Long.MaxValue - 1, Arrays.ArrayMedian(New Long() {Long.MaxValue - 1, Long.MaxValue}))
        Assert.True(Arrays.IsDimensioned({"a"}))
        ' An array of length zero counts as not dimensioned.
        Assert.False(Arrays.IsDimensioned(New String() {}))
        Dim First As String = "a", Second As String = "b"
        Call New RennoZo.clsSort().Swap(First, Second)
        Assert.Equal("ba", First & Second)
    End Sub

    <Fact>
    Public Sub FromCollectionFillsTheCallersArrayWithExactlyTheItems()
        Dim Items As Collection = Nothing
        Arrays.ToCollection({"a", "b", "c"}, Items)
        Dim Texts(0) As String
        ' Texts starts with one slot and comes back with three, so FromCollection resizes the
        ' caller's array.
        Arrays.FromCollection(Items, Texts)
        Assert.Equal({"a", "b", "c"}, Texts)

        ' Items is reused, and Numbers must end as exactly 4, 5, 6, so this call leaves only the
        ' new items in the collection.
        Arrays.ToCollection({4, 5, 6}, Items)
        Dim Numbers(0) As Integer
        Arrays.FromCollection(Items, Numbers)
        Assert.Equal({4, 5, 6}, Numbers)
    End Sub

    <Fact>
    Public Sub RemoveDuplicatesLeavesTheDistinctValuesInOrder()
        Dim Numbers() As Integer = {1, 2, 1, 3, 2}
        ' The return value is the count of distinct values, and the array is cut down in place to
        ' that length.
        Assert.Equal(3, Arrays.RemoveDuplicates(Numbers))
        Assert.Equal({1, 2, 3}, Numbers)

        Dim Longs() As Long = {7, 7, 8}
        Assert.Equal(2, Arrays.RemoveDuplicates(Longs))
        Assert.Equal({7L, 8L}, Longs)

        Dim Texts() As String = {"b", "a", "b"}
        Assert.Equal(2, Arrays.RemoveDuplicates(Texts))
        ' The result keeps the order of first appearance, "b" before "a", rather than sorting.
        Assert.Equal({"b", "a"}, Texts)
    End Sub

End Class
