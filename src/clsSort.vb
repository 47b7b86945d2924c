''' <summary>
''' Orders arrays of points and 3D ranges by X, breaking ties on Y, with a bubble sort that reorders
''' the caller's array and returns it. Each sort overload walks adjacent pairs and exchanges their
''' coordinates one field at a time through the Swap overloads. Those overloads hold values in
''' class-level temporaries, so the sorts and swaps on one instance share those fields. A pass
''' records where its last exchange happened, and the next pass stops there, so the loop ends once a
''' pass exchanges nothing beyond the first pair.
''' </summary>
Public Class clsSort
    ''' <summary>
    ''' Scratch values for the Swap overloads, one per type; each holds the first value only while a
    ''' swap runs, and keeps it afterwards.
    ''' </summary>
    Private dTemp As Double
    Private sTemp As Single
    Private lTemp As Long
    Private iTemp As Integer
    Private shrtTemp As Short
    Private bTemp As Byte
    'Bubble Sort Array Item by X then Y
    Private strTemp As String

    ''' <summary>
    ''' Orders by Low.X, then by Low.Y; the High corner moves with its Low corner but never affects
    ''' the order.
    ''' </summary>
    Public Function BubbleSortXY(ByVal inArray() As clsMath.ObjectRange3D, Optional ByVal AsDescending As Boolean = False) As clsMath.ObjectRange3D()
        Dim temporaryArray() As clsMath.ObjectRange3D = Nothing
        Dim index As Integer
        Dim nextPosition As Integer
        ' LBound and UBound run outside the Try, so a Nothing array raises to the caller instead
        ' of reaching the message box. An empty array gives UBound -1 and a single element gives
        ' 0, so both skip the loop and come back unchanged.
        Dim firstIndex As Integer = LBound(inArray, 1)
        Dim lastIndex As Integer = UBound(inArray, 1)

        'this sort will sort through array based on X ordinate of point
        'then by Y if X are the same
        temporaryArray = inArray
        Try
            ' lastIndex holds where the previous pass made its last exchange, and everything above
            ' it is already in final order. Example with X values 3,1,2: the first pass exchanges
            ' at 0 and then at 1, giving 1,2,3 and leaving lastIndex 1. The second pass checks
            ' only pair 0, exchanges nothing, leaves lastIndex at 0 and ends the loop.
            While (lastIndex > 0)
                nextPosition = lastIndex - 1
                ' Reset here so that a pass with no exchange ends the While.
                lastIndex = 0
                For index = firstIndex To nextPosition 'index starting each loop as the first element of the array
                    ' Comparisons bind tighter than Xor. With AsDescending True the test becomes
                    ' not-greater, which means less here because the X values differ, so larger X
                    ' moves toward the front.
                    If temporaryArray(index).Low.X <> temporaryArray(index + 1).Low.X AndAlso _
                                ((temporaryArray(index).Low.X > temporaryArray(index + 1).Low.X) Xor AsDescending) Then
                        Swap(temporaryArray(index).Low.X, temporaryArray(index + 1).Low.X)
                        Swap(temporaryArray(index).Low.Y, temporaryArray(index + 1).Low.Y)
                        Swap(temporaryArray(index).Low.Z, temporaryArray(index + 1).Low.Z)
                        Swap(temporaryArray(index).High.X, temporaryArray(index + 1).High.X)
                        Swap(temporaryArray(index).High.Y, temporaryArray(index + 1).High.Y)
                        Swap(temporaryArray(index).High.Z, temporaryArray(index + 1).High.Z)
                        lastIndex = index
                    ElseIf temporaryArray(index).Low.X = temporaryArray(index + 1).Low.X AndAlso _
                                (temporaryArray(index).Low.Y > temporaryArray(index + 1).Low.Y Xor AsDescending) Then
                        'if X ordinates are the same then sort by Y ordinate
                        Swap(temporaryArray(index).Low.Y, temporaryArray(index + 1).Low.Y)
                        Swap(temporaryArray(index).Low.Z, temporaryArray(index + 1).Low.Z)
                        Swap(temporaryArray(index).High.X, temporaryArray(index + 1).High.X)
                        Swap(temporaryArray(index).High.Y, temporaryArray(index + 1).High.Y)
                        Swap(temporaryArray(index).High.Z, temporaryArray(index + 1).High.Z)
                        lastIndex = index
                    End If
                Next index
            End While
            ' Reached only without an exception; after the message box the function result stays
            ' Nothing.
            BubbleSortXY = temporaryArray
        Catch ex As Exception
            MsgBox("SortXY Execption: " & ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Same pass logic for pt3D: X first, then Y, with Z carried along with its point.
    ''' </summary>
    Public Function BubbleSortXY(ByVal inArray() As clsMath.pt3D, Optional ByVal AsDescending As Boolean = False) As clsMath.pt3D()
        Dim temporaryArray() As clsMath.pt3D = Nothing
        Dim index As Integer
        Dim nextPosition As Integer
        Dim firstIndex As Integer = LBound(inArray, 1)
        Dim lastIndex As Integer = UBound(inArray, 1)

        'this sort will sort through array based on X ordinate of point
        'then by Y if X are the same
        temporaryArray = inArray
        Try
            While (lastIndex > 0)
                nextPosition = lastIndex - 1
                lastIndex = 0
                For index = firstIndex To nextPosition 'index starting each loop as the first element of the array
                    If temporaryArray(index).X <> temporaryArray(index + 1).X AndAlso _
                                ((temporaryArray(index).X > temporaryArray(index + 1).X) Xor AsDescending) Then
                        Swap(temporaryArray(index).X, temporaryArray(index + 1).X)
                        Swap(temporaryArray(index).Y, temporaryArray(index + 1).Y)
                        Swap(temporaryArray(index).Z, temporaryArray(index + 1).Z)
                        lastIndex = index
                    ElseIf temporaryArray(index).X = temporaryArray(index + 1).X AndAlso _
                                (temporaryArray(index).Y > temporaryArray(index + 1).Y Xor AsDescending) Then
                        Swap(temporaryArray(index).Y, temporaryArray(index + 1).Y)
                        Swap(temporaryArray(index).Z, temporaryArray(index + 1).Z)
                        lastIndex = index
                    End If
                Next index
            End While
            BubbleSortXY = temporaryArray
        Catch ex As Exception
            MsgBox("SortXY Execption: " & ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Same pass logic for pt2D; on an X tie only Y is exchanged, since the X values are already
    ''' equal.
    ''' </summary>
    Public Function BubbleSortXY(ByVal inArray() As clsMath.pt2D, Optional ByVal AsDescending As Boolean = False) As clsMath.pt2D()
        Dim temporaryArray() As clsMath.pt2D = Nothing
        Dim index As Integer
        Dim nextPosition As Integer
        Dim firstIndex As Integer = LBound(inArray)
        Dim lastIndex As Integer = UBound(inArray)

        'this sort will sort through array based on X ordinate of point
        'then by Y if X are the same
        temporaryArray = inArray
        Try
            While (lastIndex > 0)
                nextPosition = lastIndex - 1
                lastIndex = 0
                For index = firstIndex To nextPosition 'index starting each loop as the first element of the array
                    If temporaryArray(index).X <> temporaryArray(index + 1).X AndAlso _
                                ((temporaryArray(index).X > temporaryArray(index + 1).X) Xor AsDescending) Then
                        Swap(temporaryArray(index).X, temporaryArray(index + 1).X)
                        Swap(temporaryArray(index).Y, temporaryArray(index + 1).Y)
                        lastIndex = index
                    ElseIf temporaryArray(index).X = temporaryArray(index + 1).X AndAlso _
                                (temporaryArray(index).Y > temporaryArray(index + 1).Y Xor AsDescending) Then
                        Swap(temporaryArray(index).Y, temporaryArray(index + 1).Y)
                        lastIndex = index
                    End If
                Next index
            End While
            BubbleSortXY = temporaryArray
        Catch ex As Exception
            MsgBox("SortXY Execption: " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Each Swap overload exchanges two ByRef variables through its type's instance field instead
    ''' of a local, so that field keeps the last first value after the call.
    ''' </summary>
    Public Sub Swap(ByRef Value1 As String, ByRef Value2 As String)
        strTemp = Value1
        Value1 = Value2
        Value2 = strTemp
    End Sub
    Public Sub Swap(ByRef Value1 As Double, ByRef Value2 As Double)
        dTemp = Value1
        Value1 = Value2
        Value2 = dTemp
    End Sub
    Public Sub Swap(ByRef Value1 As Single, ByRef Value2 As Single)
        sTemp = Value1
        Value1 = Value2
        Value2 = sTemp
    End Sub
    Public Sub Swap(ByRef Value1 As Long, ByRef Value2 As Long)
        lTemp = Value1
        Value1 = Value2
        Value2 = lTemp
    End Sub
    Public Sub Swap(ByRef Value1 As Integer, ByRef Value2 As Integer)
        iTemp = Value1
        Value1 = Value2
        Value2 = iTemp
    End Sub
    Public Sub Swap(ByRef Value1 As Short, ByRef Value2 As Short)
        shrtTemp = Value1
        Value1 = Value2
        Value2 = shrtTemp
    End Sub
    Public Sub Swap(ByRef Value1 As Byte, ByRef Value2 As Byte)
        bTemp = Value1
        Value1 = Value2
        Value2 = bTemp
    End Sub
End Class
