''' <summary>
''' Provides overloaded helpers for String and numeric arrays: substring filtering split on "*",
''' copying to and from a Visual Basic Collection, removing duplicates while keeping order, testing
''' for emptiness, and min, max, sum, mean, population standard deviation and median. The class has
''' no fields, so each call depends only on its arguments and calls can come in any order.
''' RemoveDuplicates collects the unique values in a Collection and writes them back through the
''' FromCollection overload for the same type, so it relies on that overload resizing the array and
''' copying into it. The two SortXY overloads pass their work to a new clsSort. Failures are handled
''' differently by group: FindMatching returns Nothing, the collection converters swallow errors,
''' IsDimensioned returns False, and the arithmetic functions let exceptions reach the caller.
''' </summary>
Public Class clsArrays

    ''' <summary>
    ''' Both SortXY overloads create a new clsSort on each call and return whatever its BubbleSortXY
    ''' gives back for inArray and AsDescending; nothing is kept here between calls.
    ''' </summary>
    Public Function SortXY(ByVal inArray() As clsMath.ObjectRange3D, Optional ByVal AsDescending As Boolean = False) As clsMath.ObjectRange3D()
        Dim mySort As New clsSort
        SortXY = mySort.BubbleSortXY(inArray, AsDescending)
    End Function

    ''' <summary>
    ''' Same delegation for pt3D arrays; the compiler picks the overload from the element type of
    ''' inArray.
    ''' </summary>
    Public Function SortXY(ByVal inArray() As clsMath.pt3D, Optional ByVal AsDescending As Boolean = False) As clsMath.pt3D()
        Dim mySort As New clsSort
        SortXY = mySort.BubbleSortXY(inArray, AsDescending)
    End Function

    ''' <summary>
    ''' Treats each "*" as a separator and keeps the elements that contain every non-empty piece
    ''' somewhere, in any order and with case-sensitive matching; the survivors stay in inArray
    ''' order. Example: "ab*cd" against {"abcd","cdab","abx"}: after "ab" all three remain, after
    ''' "cd" only {"abcd","cdab"}.
    ''' </summary>
    Public Function FindMatching(ByVal strSearch As String, ByVal inArray() As String) As String()
        'search array for strings matching the search string

        Try

            ' Len of Nothing is also 0, so a Nothing search string returns the input array
            ' reference itself, with no filtering and no copy.
            If Len(strSearch) = 0 Then
                FindMatching = inArray
                Exit Function
            Else
                ' Leading, trailing or doubled stars produce empty pieces; for example, "*ab**c"
                ' splits to "", "ab", "", "c", and the length test below skips the empty ones.
                Dim strSplit() As String = Split(strSearch, "*")
                Dim MaxChoice As Integer = UBound(strSplit)
                ' ret starts as the caller's reference, so a search made only of stars, such as
                ' "***", runs no FindAll and returns inArray itself rather than a copy.
                Dim ret() As String = inArray
                For I As Integer = 0 To MaxChoice

                    If Len(strSplit(I)) > 0 Then

                        ' Each pass narrows the previous result, so the pieces combine as AND.
                        ' FindAll runs immediately, so the lambda reads strSplit(I) for the
                        ' current I. A Nothing element makes s.Contains throw, and control goes to
                        ' the Catch.
                        ret = Array.FindAll(ret, Function(s) s.Contains(strSplit(I)))

                    End If

                Next I

                FindMatching = ret

                Exit Function

            End If

        Catch ex As Exception
            ' Any failure, such as a Nothing inArray with a non-empty piece or a Nothing element,
            ' returns Nothing rather than a partial result, so callers must check for Nothing.
            FindMatching = Nothing
            Exit Function

        End Try

    End Function

    ''' <summary>
    ''' Each ToCollection overload replaces outCollection with a new Collection before reading
    ''' arrIn, so the caller's old collection is never appended to. Elements go in array order, so
    ''' arrIn(0) becomes item 1 of the 1-based Collection.
    ''' </summary>
    Public Sub ToCollection(ByVal arrIn() As String, ByRef outCollection As Collection)

        Try
            outCollection = New Collection
            ' For a zero-length array UBound is -1 and the loop adds nothing. For Nothing, UBound
            ' throws, the empty Catch swallows it, and the caller still gets the new empty
            ' collection.
            Dim intMax As Integer = UBound(arrIn)
            Dim i As Integer

            For i = 0 To intMax
                outCollection.Add(arrIn(i))
            Next i

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Value-type elements are boxed as they are added; the matching FromCollection overload
    ''' converts them back.
    ''' </summary>
    Public Sub ToCollection(ByVal arrIn() As Double, ByRef outCollection As Collection)

        Try
            outCollection = New Collection
            Dim intMax As Integer = UBound(arrIn)
            Dim i As Integer

            For i = 0 To intMax
                outCollection.Add(arrIn(i))
            Next i

        Catch ex As Exception

        End Try

    End Sub

    Public Sub ToCollection(ByVal arrIn() As Single, ByRef outCollection As Collection)

        Try
            outCollection = New Collection
            Dim intMax As Integer = UBound(arrIn)
            Dim i As Integer

            For i = 0 To intMax
                outCollection.Add(arrIn(i))
            Next i

        Catch ex As Exception

        End Try

    End Sub

    Public Sub ToCollection(ByVal arrIn() As Long, ByRef outCollection As Collection)

        Try
            outCollection = New Collection
            Dim intMax As Integer = UBound(arrIn)
            Dim i As Integer

            For i = 0 To intMax
                outCollection.Add(arrIn(i))
            Next i

        Catch ex As Exception

        End Try

    End Sub

    Public Sub ToCollection(ByVal arrIn() As Integer, ByRef outCollection As Collection)

        Try
            outCollection = New Collection
            Dim intMax As Integer = UBound(arrIn)
            Dim i As Integer

            For i = 0 To intMax
                outCollection.Add(arrIn(i))
            Next i

        Catch ex As Exception

        End Try

    End Sub

    Public Sub ToCollection(ByVal arrIn() As Short, ByRef outCollection As Collection)

        Try
            outCollection = New Collection
            Dim intMax As Integer = UBound(arrIn)
            Dim i As Integer

            For i = 0 To intMax
                outCollection.Add(arrIn(i))
            Next i

        Catch ex As Exception

        End Try

    End Sub

    Public Sub ToCollection(ByVal arrIn() As Byte, ByRef outCollection As Collection)

        Try
            outCollection = New Collection
            Dim intMax As Integer = UBound(arrIn)
            Dim i As Integer

            For i = 0 To intMax
                outCollection.Add(arrIn(i))
            Next i

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Each FromCollection overload resizes arrOut to exactly inCollection.Count and copies the
    ''' items in enumeration order. ReDim has no Preserve, so the caller's old contents are dropped.
    ''' </summary>
    Public Sub FromCollection(ByVal inCollection As Collection, ByRef arrOut() As String)
        Dim Item As String
        Dim I As Integer = -1

        ' ReDim sits outside the Try, so a Nothing collection throws to the caller. An empty
        ' collection gives ReDim arrOut(-1), which is a zero-length array.
        ReDim arrOut(inCollection.Count - 1)

        Try
            ' For Each converts each item to String as it is read. If a conversion throws, the
            ' Catch ends the copy and the remaining slots stay Nothing.
            For Each Item In inCollection
                I = I + 1
                arrOut(I) = Item

            Next Item

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' An item that cannot convert, such as the String "x", raises InvalidCastException in the For
    ''' Each; both that and overflow are swallowed, leaving earlier slots filled and later ones at
    ''' 0.
    ''' </summary>
    Public Sub FromCollection(ByVal inCollection As Collection, ByRef arrOut() As Long)
        Dim Item As Long
        Dim I As Integer = -1

        ReDim arrOut(inCollection.Count - 1)

        Try
            For Each Item In inCollection
                I = I + 1
                arrOut(I) = Item

            Next Item

        Catch ex As Exception

        End Try

    End Sub

    Public Sub FromCollection(ByVal inCollection As Collection, ByRef arrOut() As Integer)
        Dim Item As Integer
        Dim I As Integer = -1

        ReDim arrOut(inCollection.Count - 1)

        Try
            For Each Item In inCollection
                I = I + 1
                arrOut(I) = Item

            Next Item

        Catch ex As Exception

        End Try

    End Sub

    Public Sub FromCollection(ByVal inCollection As Collection, ByRef arrOut() As Short)
        Dim Item As Short
        Dim I As Integer = -1

        ReDim arrOut(inCollection.Count - 1)

        Try
            For Each Item In inCollection
                I = I + 1
                arrOut(I) = Item

            Next Item

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' An out-of-range item, for example an Integer 300 read into a Byte, raises OverflowException
    ''' during the For Each conversion and stops the copy at that slot.
    ''' </summary>
    Public Sub FromCollection(ByVal inCollection As Collection, ByRef arrOut() As Byte)
        Dim Item As Byte
        Dim I As Integer = -1

        ReDim arrOut(inCollection.Count - 1)

        Try
            For Each Item In inCollection
                I = I + 1
                arrOut(I) = Item

            Next Item

        Catch ex As Exception

        End Try

    End Sub

    Public Sub FromCollection(ByVal inCollection As Collection, ByRef arrOut() As Double)
        Dim Item As Double
        Dim I As Integer = -1

        ReDim arrOut(inCollection.Count - 1)

        Try
            For Each Item In inCollection
                I = I + 1
                arrOut(I) = Item

            Next Item

        Catch ex As Exception

        End Try

    End Sub

    Public Sub FromCollection(ByVal inCollection As Collection, ByRef arrOut() As Single)
        Dim Item As Single
        Dim I As Integer = -1

        ReDim arrOut(inCollection.Count - 1)

        Try
            For Each Item In inCollection
                I = I + 1
                arrOut(I) = Item

            Next Item

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Keeps the first occurrence of each value in its original order, writes the survivors back
    ''' into iArray through FromCollection, and returns how many remain. Example:
    ''' {"b","a","b","c","a"} becomes {"b","a","c"} and returns 3.
    ''' </summary>
    Public Function RemoveDuplicates(ByRef iArray() As String) As Integer

        Dim x As New Collection
        Dim i, jMax As Integer

        'use hash table for processing
        Dim hash As New Dictionary(Of String, Boolean)
        Dim tmp As String
        ' A zero-length array skips the loop, so FromCollection produces a zero-length array and
        ' the function returns 0. A Nothing array makes UBound throw, and that is not caught.
        jMax = UBound(iArray)

        For i = 0 To jMax

            ' Keys are the ToString text, compared by the Dictionary's default case-sensitive
            ' comparer, so "A" and "a" both survive. A Nothing element throws
            ' NullReferenceException here, and that is not caught.
            tmp = iArray(i).ToString
            If Not hash.ContainsKey(tmp) Then

                hash.Add(tmp, True)
                ' The original element goes into the collection rather than the key text, so the
                ' array is rebuilt with its own element type.
                x.Add(iArray(i))

            End If

        Next i

        ' iArray is ByRef, so the caller's array is replaced by a new one sized to the number of
        ' unique values.
        FromCollection(x, iArray)

        RemoveDuplicates = x.Count

    End Function

    ''' <summary>
    ''' Two values count as duplicates when their ToString text is equal, so equality here follows
    ''' the string form of each Double, not a numeric comparison.
    ''' </summary>
    Public Function RemoveDuplicates(ByRef iArray() As Double) As Integer

        Dim x As New Collection
        Dim i, jMax As Integer

        'use hash table for processing
        Dim hash As New Dictionary(Of String, Boolean)
        Dim tmp As String
        jMax = UBound(iArray)

        For i = 0 To jMax

            tmp = iArray(i).ToString
            If Not hash.ContainsKey(tmp) Then

                hash.Add(tmp, True)
                x.Add(iArray(i))

            End If

        Next i

        FromCollection(x, iArray)

        RemoveDuplicates = x.Count

    End Function

    Public Function RemoveDuplicates(ByRef iArray() As Single) As Integer

        Dim x As New Collection
        Dim i, jMax As Integer

        'use hash table for processing
        Dim hash As New Dictionary(Of String, Boolean)
        Dim tmp As String
        jMax = UBound(iArray)

        For i = 0 To jMax

            tmp = iArray(i).ToString
            If Not hash.ContainsKey(tmp) Then

                hash.Add(tmp, True)
                x.Add(iArray(i))

            End If

        Next i

        FromCollection(x, iArray)

        RemoveDuplicates = x.Count

    End Function

    Public Function RemoveDuplicates(ByRef iArray() As Long) As Integer

        Dim x As New Collection
        Dim i, jMax As Integer

        'use hash table for processing
        Dim hash As New Dictionary(Of String, Boolean)
        Dim tmp As String
        jMax = UBound(iArray)

        For i = 0 To jMax

            tmp = iArray(i).ToString
            If Not hash.ContainsKey(tmp) Then

                hash.Add(tmp, True)
                x.Add(iArray(i))

            End If

        Next i

        FromCollection(x, iArray)

        RemoveDuplicates = x.Count

    End Function

    ''' <summary>
    ''' For integer types, equal text means equal value: {3,1,3,2,1} becomes {3,1,2} and returns 3.
    ''' </summary>
    Public Function RemoveDuplicates(ByRef iArray() As Integer) As Integer

        Dim x As New Collection
        Dim i, jMax As Integer

        'use hash table for processing
        Dim hash As New Dictionary(Of String, Boolean)
        Dim tmp As String
        jMax = UBound(iArray)

        For i = 0 To jMax

            tmp = iArray(i).ToString
            If Not hash.ContainsKey(tmp) Then

                hash.Add(tmp, True)
                x.Add(iArray(i))

            End If

        Next i

        FromCollection(x, iArray)

        RemoveDuplicates = x.Count

    End Function

    Public Function RemoveDuplicates(ByRef iArray() As Short) As Integer

        Dim x As New Collection
        Dim i, jMax As Integer

        'use hash table for processing
        Dim hash As New Dictionary(Of String, Boolean)
        Dim tmp As String
        jMax = UBound(iArray)

        For i = 0 To jMax

            tmp = iArray(i).ToString
            If Not hash.ContainsKey(tmp) Then

                hash.Add(tmp, True)
                x.Add(iArray(i))

            End If

        Next i

        FromCollection(x, iArray)

        RemoveDuplicates = x.Count

    End Function

    Public Function RemoveDuplicates(ByRef iArray() As Byte) As Integer

        Dim x As New Collection
        Dim i, jMax As Integer

        'use hash table for processing
        Dim hash As New Dictionary(Of String, Boolean)
        Dim tmp As String
        jMax = UBound(iArray)

        For i = 0 To jMax

            tmp = iArray(i).ToString
            If Not hash.ContainsKey(tmp) Then

                hash.Add(tmp, True)
                x.Add(iArray(i))

            End If

        Next i

        FromCollection(x, iArray)

        RemoveDuplicates = x.Count

    End Function

    ''' <summary>
    ''' Returns True only for an array with at least one element. A zero-length array has UBound -1
    ''' and gives False; a Nothing array makes UBound throw, and the Catch turns that into False.
    ''' </summary>
    Public Function IsDimensioned(ByVal iArray() As String) As Boolean
        Dim jMax As Integer
        Try
            jMax = UBound(iArray)
            IsDimensioned = jMax >= 0

        Catch ex As Exception
            IsDimensioned = False

        End Try

    End Function

    Public Function IsDimensioned(ByVal iArray() As Double) As Boolean
        Dim jMax As Integer
        Try
            jMax = UBound(iArray)
            IsDimensioned = jMax >= 0

        Catch ex As Exception
            IsDimensioned = False

        End Try

    End Function

    Public Function IsDimensioned(ByVal iArray() As Single) As Boolean
        Dim jMax As Integer
        Try
            jMax = UBound(iArray)
            IsDimensioned = jMax >= 0

        Catch ex As Exception
            IsDimensioned = False

        End Try

    End Function

    Public Function IsDimensioned(ByVal iArray() As Long) As Boolean
        Dim jMax As Integer
        Try
            jMax = UBound(iArray)
            IsDimensioned = jMax >= 0

        Catch ex As Exception
            IsDimensioned = False

        End Try

    End Function

    Public Function IsDimensioned(ByVal iArray() As Integer) As Boolean
        Dim jMax As Integer
        Try
            jMax = UBound(iArray)
            IsDimensioned = jMax >= 0

        Catch ex As Exception
            IsDimensioned = False

        End Try

    End Function

    Public Function IsDimensioned(ByVal iArray() As Short) As Boolean
        Dim jMax As Integer
        Try
            jMax = UBound(iArray)
            IsDimensioned = jMax >= 0

        Catch ex As Exception
            IsDimensioned = False

        End Try

    End Function

    Public Function IsDimensioned(ByVal iArray() As Byte) As Boolean
        Dim jMax As Integer
        Try
            jMax = UBound(iArray)
            IsDimensioned = jMax >= 0

        Catch ex As Exception
            IsDimensioned = False

        End Try

    End Function

#Region "Arithmetic Functions"

    ''' <summary>
    ''' Returns the shortest string by Len and sets iIndex to its position and iLength to its
    ''' length. The test is strictly less, so the earliest of equal lengths wins. Len of a Nothing
    ''' element is 0, so such an element counts as shortest.
    ''' </summary>
    Public Function ArrayMin(ByVal iArray() As String, ByRef iIndex As Integer, ByRef iLength As Integer) As String

        iIndex = LBound(iArray)

        Dim i, iMax As Integer
        i = iIndex + 1
        iMax = UBound(iArray)

        ' A zero-length array makes this index throw IndexOutOfRangeException, and a Nothing array
        ' fails earlier at LBound. Neither is caught, so callers can check IsDimensioned first.
        Dim iVal As String = iArray(iIndex)

        iLength = Len(iArray(iIndex))

        For I = i To iMax
            If Len(iArray(I)) < iLength Then

                iLength = Len(iArray(I))
                iVal = iArray(I)
                iIndex = I

            End If

        Next

        Return iVal

    End Function

    ''' <summary>
    ''' Returns the smallest value and sets iIndex to its first position; the strict &lt; keeps the
    ''' earliest of equal minima, e.g. {5,2,2} gives 2 at index 1.
    ''' </summary>
    Public Function ArrayMin(ByVal iArray() As Double, ByRef iIndex As Integer) As Double

        iIndex = LBound(iArray)

        Dim i, iMax As Integer
        i = iIndex + 1
        iMax = UBound(iArray)

        Dim iVal As Double = iArray(iIndex)

        For I = i To iMax

            ' Any comparison with NaN is false, so a NaN in the first slot is returned as the
            ' minimum and a NaN elsewhere is passed over.
            If iArray(I) < iVal Then

                iVal = iArray(I)
                iIndex = I

            End If

        Next

        Return iVal

    End Function

    Public Function ArrayMin(ByVal iArray() As Single, ByRef iIndex As Integer) As Single

        iIndex = LBound(iArray)

        Dim i, iMax As Integer
        i = iIndex + 1
        iMax = UBound(iArray)

        Dim iVal As Single = iArray(iIndex)

        For I = i To iMax

            If iArray(I) < iVal Then

                iVal = iArray(I)
                iIndex = I

            End If

        Next

        Return iVal

    End Function

    Public Function ArrayMin(ByVal iArray() As Long, ByRef iIndex As Integer) As Long

        iIndex = LBound(iArray)

        Dim i, iMax As Integer
        i = iIndex + 1
        iMax = UBound(iArray)

        Dim iVal As Long = iArray(iIndex)

        For I = i To iMax

            If iArray(I) < iVal Then

                iVal = iArray(I)
                iIndex = I

            End If

        Next

        Return iVal

    End Function

    Public Function ArrayMin(ByVal iArray() As Integer, ByRef iIndex As Integer) As Integer

        iIndex = LBound(iArray)

        Dim i, iMax As Integer
        i = iIndex + 1
        iMax = UBound(iArray)

        Dim iVal As Integer = iArray(iIndex)

        For I = i To iMax
            If iArray(I) < iVal Then

                iVal = iArray(I)
                iIndex = I

            End If

        Next

        Return iVal

    End Function

    Public Function ArrayMin(ByVal iArray() As Short, ByRef iIndex As Integer) As Short

        iIndex = LBound(iArray)

        Dim i, iMax As Integer
        i = iIndex + 1
        iMax = UBound(iArray)

        Dim iVal As Short = iArray(iIndex)

        For I = i To iMax

            If iArray(I) < iVal Then

                iVal = iArray(I)
                iIndex = I

            End If

        Next

        Return iVal

    End Function

    Public Function ArrayMin(ByVal iArray() As Byte, ByRef iIndex As Integer) As Byte

        iIndex = LBound(iArray)

        Dim i, iMax As Integer
        i = iIndex + 1
        iMax = UBound(iArray)

        Dim iVal As Byte = iArray(iIndex)

        For I = i To iMax

            If iArray(I) < iVal Then

                iVal = iArray(I)
                iIndex = I

            End If

        Next

        Return iVal

    End Function

    ''' <summary>
    ''' Returns the longest string by Len, using the same seeding as ArrayMin. Strict &gt; keeps the
    ''' first of equal lengths: {"ab","xyz","pqr"} gives "xyz", iIndex 1, iLength 3.
    ''' </summary>
    Public Function ArrayMax(ByVal iArray() As String, ByRef iIndex As Integer, ByRef iLength As Integer) As String

        iIndex = LBound(iArray)

        Dim i, iMax As Integer
        i = iIndex + 1
        iMax = UBound(iArray)

        Dim iVal As String = iArray(iIndex)

        iLength = Len(iArray(iIndex))

        For I = i To iMax
            If Len(iArray(I)) > iLength Then

                iLength = Len(iArray(I))
                iVal = iArray(I)
                iIndex = I

            End If

        Next

        Return iVal

    End Function

    ''' <summary>
    ''' Mirror of ArrayMin with &gt;; {4,9,9,1} returns 9 with iIndex 1, and the same NaN behaviour
    ''' applies.
    ''' </summary>
    Public Function ArrayMax(ByVal iArray() As Double, ByRef iIndex As Integer) As Double

        iIndex = LBound(iArray)

        Dim i, iMax As Integer
        i = iIndex + 1
        iMax = UBound(iArray)

        Dim iVal As Double = iArray(iIndex)

        For I = i To iMax

            If iArray(I) > iVal Then

                iVal = iArray(I)
                iIndex = I

            End If

        Next

        Return iVal

    End Function

    Public Function ArrayMax(ByVal iArray() As Single, ByRef iIndex As Integer) As Single

        iIndex = LBound(iArray)

        Dim i, iMax As Integer
        i = iIndex + 1
        iMax = UBound(iArray)

        Dim iVal As Single = iArray(iIndex)

        For I = i To iMax

            If iArray(I) > iVal Then

                iVal = iArray(I)
                iIndex = I

            End If

        Next

        Return iVal

    End Function

    Public Function ArrayMax(ByVal iArray() As Long, ByRef iIndex As Integer) As Long

        iIndex = LBound(iArray)

        Dim i, iMax As Integer
        i = iIndex + 1
        iMax = UBound(iArray)

        Dim iVal As Long = iArray(iIndex)

        For I = i To iMax

            If iArray(I) > iVal Then

                iVal = iArray(I)
                iIndex = I

            End If

        Next

        Return iVal

    End Function

    Public Function ArrayMax(ByVal iArray() As Integer, ByRef iIndex As Integer) As Integer

        iIndex = LBound(iArray)

        Dim i, iMax As Integer
        i = iIndex + 1
        iMax = UBound(iArray)

        Dim iVal As Integer = iArray(iIndex)

        For I = i To iMax
            If iArray(I) > iVal Then

                iVal = iArray(I)
                iIndex = I

            End If

        Next

        Return iVal

    End Function

    Public Function ArrayMax(ByVal iArray() As Short, ByRef iIndex As Integer) As Short

        iIndex = LBound(iArray)

        Dim i, iMax As Integer
        i = iIndex + 1
        iMax = UBound(iArray)

        Dim iVal As Short = iArray(iIndex)

        For I = i To iMax

            If iArray(I) > iVal Then

                iVal = iArray(I)
                iIndex = I

            End If

        Next

        Return iVal

    End Function

    Public Function ArrayMax(ByVal iArray() As Byte, ByRef iIndex As Integer) As Byte

        iIndex = LBound(iArray)

        Dim i, iMax As Integer
        i = iIndex + 1
        iMax = UBound(iArray)

        Dim iVal As Byte = iArray(iIndex)

        For I = i To iMax

            If iArray(I) > iVal Then

                iVal = iArray(I)
                iIndex = I

            End If

        Next

        Return iVal

    End Function

    ''' <summary>
    ''' Adds every element from LBound to UBound. A zero-length array never enters the loop and
    ''' returns 0; a Nothing array throws from LBound.
    ''' </summary>
    Public Function ArraySum(ByVal iArray() As Double) As Double

        Dim i, j, jMax As Integer
        i = LBound(iArray)
        jMax = UBound(iArray)
        Dim iVal As Double = 0

        For j = i To jMax
            iVal = iVal + iArray(j)

        Next

        Return iVal

    End Function

    ''' <summary>
    ''' Single elements are added into a Double, so the running total keeps Double precision rather
    ''' than Single.
    ''' </summary>
    Public Function ArraySum(ByVal iArray() As Single) As Double

        Dim i, j, jMax As Integer
        i = LBound(iArray)
        jMax = UBound(iArray)
        Dim iVal As Double = 0

        For j = i To jMax
            iVal = iVal + iArray(j)

        Next

        Return iVal

    End Function

    ''' <summary>
    ''' Long elements are summed into a Long, so a total beyond the Long range raises
    ''' OverflowException under Visual Basic's default overflow checks.
    ''' </summary>
    Public Function ArraySum(ByVal iArray() As Long) As Long

        Dim i, j, jMax As Integer
        i = LBound(iArray)
        jMax = UBound(iArray)
        Dim iVal As Long = 0

        For j = i To jMax
            iVal = iVal + iArray(j)

        Next

        Return iVal

    End Function

    ''' <summary>
    ''' Integer, Short and Byte overloads widen each element into a Long total, so two
    ''' Integer.MaxValue elements sum to 4294967294 without overflow.
    ''' </summary>
    Public Function ArraySum(ByVal iArray() As Integer) As Long

        Dim i, j, jMax As Integer
        i = LBound(iArray)
        jMax = UBound(iArray)
        Dim iVal As Long = 0

        For j = i To jMax
            iVal = iVal + iArray(j)

        Next

        Return iVal

    End Function

    Public Function ArraySum(ByVal iArray() As Short) As Long

        Dim i, j, jMax As Integer
        i = LBound(iArray)
        jMax = UBound(iArray)
        Dim iVal As Long = 0

        For j = i To jMax
            iVal = iVal + iArray(j)

        Next

        Return iVal

    End Function

    Public Function ArraySum(ByVal iArray() As Byte) As Long

        Dim i, j, jMax As Integer
        i = LBound(iArray)
        jMax = UBound(iArray)
        Dim iVal As Long = 0

        For j = i To jMax
            iVal = iVal + iArray(j)

        Next

        Return iVal

    End Function

    ''' <summary>
    ''' k counts the elements visited, and the result is the sum divided by that count. Because iVal
    ''' is Double, the division is floating-point: a zero-length array gives 0/0, which is NaN, not
    ''' an exception. Example {1,2,4}: 7/3, about 2.333.
    ''' </summary>
    Public Function ArrayAverage(ByVal iArray() As Double) As Double

        Dim i, j, jMax, k As Integer
        i = LBound(iArray)
        jMax = UBound(iArray)
        k = 0
        Dim iVal As Double = 0

        For j = i To jMax
            iVal = iVal + iArray(j)
            k = k + 1

        Next

        Return iVal / k

    End Function

    Public Function ArrayAverage(ByVal iArray() As Single) As Double

        Dim i, j, jMax, k As Integer
        i = LBound(iArray)
        jMax = UBound(iArray)
        k = 0
        Dim iVal As Double = 0

        For j = i To jMax
            iVal = iVal + iArray(j)
            k = k + 1

        Next

        Return iVal / k

    End Function

    ''' <summary>
    ''' Each Long is converted to Double as it is added, and Double holds integers exactly only up
    ''' to 2^53.
    ''' </summary>
    Public Function ArrayAverage(ByVal iArray() As Long) As Double

        Dim i, j, jMax, k As Integer
        i = LBound(iArray)
        jMax = UBound(iArray)
        k = 0
        Dim iVal As Double = 0

        For j = i To jMax
            iVal = iVal + iArray(j)
            k = k + 1

        Next

        Return iVal / k

    End Function

    Public Function ArrayAverage(ByVal iArray() As Integer) As Double

        Dim i, j, jMax, k As Integer
        i = LBound(iArray)
        jMax = UBound(iArray)
        k = 0
        Dim iVal As Double = 0

        For j = i To jMax
            iVal = iVal + iArray(j)
            k = k + 1

        Next

        Return iVal / k

    End Function

    Public Function ArrayAverage(ByVal iArray() As Short) As Double

        Dim i, j, jMax, k As Integer
        i = LBound(iArray)
        jMax = UBound(iArray)
        k = 0
        Dim iVal As Double = 0

        For j = i To jMax
            iVal = iVal + iArray(j)
            k = k + 1

        Next

        Return iVal / k

    End Function

    Public Function ArrayAverage(ByVal iArray() As Byte) As Double

        Dim i, j, jMax, k As Integer
        i = LBound(iArray)
        jMax = UBound(iArray)
        k = 0
        Dim iVal As Double = 0

        For j = i To jMax
            iVal = iVal + iArray(j)
            k = k + 1

        Next

        Return iVal / k

    End Function

    ''' <summary>
    ''' Computes the population standard deviation in one pass as sqrt((Σx² − (Σx)²/n)/n), dividing
    ''' by n, not n−1. Example {2,4,4,4,5,5,7,9}: n=8, Σx=40, Σx²=232, (232−200)/8=4, result 2.
    ''' </summary>
    Public Function ArrayStandardDeviation(ByVal iArray() As Double) As Double

        Dim i, j, jMax, size As Integer
        i = LBound(iArray)
        jMax = UBound(iArray)
        size = 0
        Dim sum As Double = 0
        Dim sumSquared As Double = 0
        ' Each element is copied into a Double first, so squares and sums are taken in Double and
        ' cannot overflow the element type, for example when a large Integer is squared.
        Dim num As Double

        For j = i To jMax
            num = iArray(j)
            If IsNumeric(num) Then
                size = size + 1
                sum = sum + num
                sumSquared = sumSquared + num * num

            End If

        Next

        ' With a zero-length array size stays 0, the expression becomes 0/0, and NaN is returned
        ' with no exception. A single element x gives (x² − x²)/1 = 0.
        Return Math.Sqrt((sumSquared - sum * sum / size) / size)

    End Function

    Public Function ArrayStandardDeviation(ByVal iArray() As Single) As Double

        Dim i, j, jMax, size As Integer
        i = LBound(iArray)
        jMax = UBound(iArray)
        size = 0
        Dim sum As Double = 0
        Dim sumSquared As Double = 0
        Dim num As Double

        For j = i To jMax
            num = iArray(j)
            If IsNumeric(num) Then
                size = size + 1
                sum = sum + num
                sumSquared = sumSquared + num * num

            End If

        Next

        Return Math.Sqrt((sumSquared - sum * sum / size) / size)

    End Function

    Public Function ArrayStandardDeviation(ByVal iArray() As Long) As Double

        Dim i, j, jMax, size As Integer
        i = LBound(iArray)
        jMax = UBound(iArray)
        size = 0
        Dim sum As Double = 0
        Dim sumSquared As Double = 0
        Dim num As Double

        For j = i To jMax
            num = iArray(j)
            If IsNumeric(num) Then
                size = size + 1
                sum = sum + num
                sumSquared = sumSquared + num * num

            End If

        Next

        Return Math.Sqrt((sumSquared - sum * sum / size) / size)

    End Function

    Public Function ArrayStandardDeviation(ByVal iArray() As Integer) As Double

        Dim i, j, jMax, size As Integer
        i = LBound(iArray)
        jMax = UBound(iArray)
        size = 0
        Dim sum As Double = 0
        Dim sumSquared As Double = 0
        Dim num As Double

        For j = i To jMax
            num = iArray(j)
            If IsNumeric(num) Then
                size = size + 1
                sum = sum + num
                sumSquared = sumSquared + num * num

            End If

        Next

        Return Math.Sqrt((sumSquared - sum * sum / size) / size)

    End Function

    Public Function ArrayStandardDeviation(ByVal iArray() As Short) As Double

        Dim i, j, jMax, size As Integer
        i = LBound(iArray)
        jMax = UBound(iArray)
        size = 0
        Dim sum As Double = 0
        Dim sumSquared As Double = 0
        Dim num As Double

        For j = i To jMax
            num = iArray(j)
            If IsNumeric(num) Then
                size = size + 1
                sum = sum + num
                sumSquared = sumSquared + num * num

            End If

        Next

        Return Math.Sqrt((sumSquared - sum * sum / size) / size)

    End Function

    Public Function ArrayStandardDeviation(ByVal iArray() As Byte) As Double

        Dim i, j, jMax, size As Integer
        i = LBound(iArray)
        jMax = UBound(iArray)
        size = 0
        Dim sum As Double = 0
        Dim sumSquared As Double = 0
        Dim num As Double

        For j = i To jMax
            num = iArray(j)
            If IsNumeric(num) Then
                size = size + 1
                sum = sum + num
                sumSquared = sumSquared + num * num

            End If

        Next

        Return Math.Sqrt((sumSquared - sum * sum / size) / size)

    End Function

    ''' <summary>
    ''' Does not sort; it reads the middle slot or slots of the array as given, so callers must pass
    ''' sorted data for a true median. iLen first holds the element count and is then reused as an
    ''' index.
    ''' </summary>
    Public Function ArrayMedian(ByVal iArray() As Double) As Double

        Dim iLen, i, iMax As Integer
        i = LBound(iArray)
        iMax = UBound(iArray)
        iLen = iMax - i + 1

        If (iLen Mod 2 = 0) Then
            ' Even count: the lower middle is LBound + n\2 − 1 and the upper middle is the next
            ' slot. For n=4 from index 0 these are slots 1 and 2; for n=0 the index is −1 and the
            ' read throws IndexOutOfRangeException.
            iLen = iLen \ 2 + i - 1
            Return (iArray(iLen) + iArray(iLen + 1)) / 2
        Else
            ' Odd count: n\2 truncates, so n=5 from index 0 gives slot 2, the exact middle, and
            ' n=1 gives slot 0.
            iLen = iLen \ 2 + i
            Return iArray(iLen)

        End If

    End Function

    ''' <summary>
    ''' The pair is added and halved in Single arithmetic; 1.5 and 2 give 1.75.
    ''' </summary>
    Public Function ArrayMedian(ByVal iArray() As Single) As Single

        Dim iLen, i, iMax As Integer
        i = LBound(iArray)
        iMax = UBound(iArray)
        iLen = iMax - i + 1

        If (iLen Mod 2 = 0) Then
            iLen = iLen \ 2 + i - 1
            Return (iArray(iLen) + iArray(iLen + 1)) / 2
        Else
            iLen = iLen \ 2 + i
            Return iArray(iLen)

        End If

    End Function

    Public Function ArrayMedian(ByVal iArray() As Long) As Long

        Dim iLen, i, iMax As Integer
        i = LBound(iArray)
        iMax = UBound(iArray)
        iLen = iMax - i + 1

        If (iLen Mod 2 = 0) Then
            ' Decimal holds every Long exactly, so the two middle values add without Double
            ' rounding and without Long overflow before the halving.
            iLen = iLen \ 2 + i - 1
            ' "/" gives a Decimal, and returning it as Long rounds half to even. A middle pair of 2
            ' and 3 gives 2.5 and returns 2, while 1 and 2 gives 1.5 and returns 2.
            Return (CDec(iArray(iLen)) + iArray(iLen + 1)) / 2
        Else
            iLen = iLen \ 2 + i
            Return iArray(iLen)

        End If

    End Function

    Public Function ArrayMedian(ByVal iArray() As Integer) As Integer

        Dim iLen, i, iMax As Integer
        i = LBound(iArray)
        iMax = UBound(iArray)
        iLen = iMax - i + 1

        If (iLen Mod 2 = 0) Then
            iLen = iLen \ 2 + i - 1
            ' CDbl widens before the addition, so two large Integers cannot overflow the sum; the
            ' Double half is then narrowed to Integer on return.
            Return (CDbl(iArray(iLen)) + iArray(iLen + 1)) / 2
        Else
            iLen = iLen \ 2 + i
            Return iArray(iLen)

        End If

    End Function

    Public Function ArrayMedian(ByVal iArray() As Short) As Short

        Dim iLen, i, iMax As Integer
        i = LBound(iArray)
        iMax = UBound(iArray)
        iLen = iMax - i + 1

        If (iLen Mod 2 = 0) Then
            iLen = iLen \ 2 + i - 1
            Return (CDbl(iArray(iLen)) + iArray(iLen + 1)) / 2
        Else
            iLen = iLen \ 2 + i
            Return iArray(iLen)

        End If

    End Function

    Public Function ArrayMedian(ByVal iArray() As Byte) As Byte

        Dim iLen, i, iMax As Integer
        i = LBound(iArray)
        iMax = UBound(iArray)
        iLen = iMax - i + 1

        If (iLen Mod 2 = 0) Then
            iLen = iLen \ 2 + i - 1
            ' Without CDbl, Byte + Byte would stay Byte and overflow past 255. With it, a middle
            ' pair of 200 and 255 gives 227.5, returned as 228.
            Return (CDbl(iArray(iLen)) + iArray(iLen + 1)) / 2
        Else
            iLen = iLen \ 2 + i
            Return iArray(iLen)

        End If

    End Function

#End Region

End Class
