Imports RennoZo.clsMath

''' <summary>
''' clsMath's measures, angles and geometry.
''' </summary>
Public Class MathTests

    Private ReadOnly Calc As New RennoZo.clsMath
    ''' <summary>
    ''' Used as the number of decimal places in the Double assertions below.
    ''' </summary>
    Private Const Precision As Integer = 6

    Private Shared Function P2(ByVal X As Double, ByVal Y As Double) As pt2D
        Return New pt2D With {.X = X, .Y = Y}
    End Function

    Private Shared Function P3(ByVal X As Double, ByVal Y As Double, ByVal Z As Double) As pt3D
        Return New pt3D With {.X = X, .Y = Y, .Z = Z}
    End Function

    <Fact>
    Public Sub MeasuresAnglesAndPlaneGeometry()
        ' The two values differ by 0.000001 and still count as equal.
        Assert.True(Calc.FloatEqual(1.0, 1.000001))
        ' 12.5 is 2.5 steps of 5, and the expected 10 shows a half step goes down here.
        Assert.Equal(10.0, Calc.RoundToNearestNumber(12.5, 5))
        ' 0.5125 degrees is 30.75 minutes, so 30 minutes, and 0.75 minutes is 45 seconds.
        Assert.Equal("30" & Chr(176) & " 30' 45""", Calc.DecimalDegreesToDMS(30.5125))
        Assert.Equal(5.0, Calc.DistanceBetweenPoints2D(P2(0, 0), P2(3, 4)))
        Dim Crossing As pt2D
        ' The two diagonals of the square from (0,0) to (2,2) cross at (1,1).
        Assert.True(Calc.GetIntersectionPoint2D(P2(0, 0), P2(2, 2), P2(0, 2), P2(2, 0), Crossing))
        Assert.Equal("1,1", Crossing.X & "," & Crossing.Y)
        ' Walking from (0,0) to (1,0), the point (0,1) lies above, which is the left side.
        Assert.Equal(LineSide.Left, Calc.WhatSideIsPointOn(P2(0, 0), P2(1, 0), P2(0, 1)))
        Assert.True(Calc.IsPointInPolygon2D({P2(0, 0), P2(4, 0), P2(4, 4), P2(0, 4)}, P2(1, 1)))
        Dim Nearest As pt2D, Side As LineSide
        ' The point (1,0) lies on the first segment, so the distance is 0.
        Assert.Equal(0.0, Calc.DistancePointToLineString2D(P2(1, 0), {P2(0, 0), P2(2, 0), P2(2, 2)}, Nearest, Side))
        Assert.Equal(4.0, Calc.PerimeterPolygon({P2(0, 0), P2(1, 0), P2(1, 1), P2(0, 1)}))
        ' The plan run from (0,0) to (3,4) is 5 and the rise is 2, so the slope is 2 / 5 = 0.4.
        Assert.Equal(0.4, Calc.SlopeOfLine3D(P3(0, 0, 0), P3(3, 4, 2)), Precision)
    End Sub

    <Fact>
    Public Sub PolygonAreasAndCentroidsTakeEveryEdge()
        ' The counterclockwise triangle has area 4 × 3 / 2 = 6 and comes out negative; the 3D
        ' overload ignores Z and gives the same.
        Assert.Equal(-6.0, Calc.AreaPolygon2D({P2(0, 0), P2(4, 0), P2(4, 3), P2(0, 0)}))
        Assert.Equal(-6.0, Calc.AreaPolygon2D({P3(0, 0, 0), P3(4, 0, 0), P3(4, 3, 0), P3(0, 0, 0)}))

        Dim Centroid = Function(Points As pt2D()) Calc.CentroidPolygon2D(Points).X & "," & Calc.CentroidPolygon2D(Points).Y
        Assert.Equal("1,1", Centroid({P2(0, 0), P2(2, 0), P2(2, 2), P2(0, 2)}))
        Assert.Equal("3,2", Centroid({P2(1, 1), P2(5, 1), P2(5, 3), P2(1, 3)}))
        ' Repeating the first point to close the ring does not move the centroid.
        Assert.Equal("3,2", Centroid({P2(1, 1), P2(5, 1), P2(5, 3), P2(1, 3), P2(1, 1)}))
        Assert.Equal("-3,-2", Centroid({P2(-5, -3), P2(-1, -3), P2(-1, -1), P2(-5, -1)}))
        ' The points all have Z = 7, yet the centroid's Z is 0, so only the plan coordinates are
        ' used.
        Dim Centroid3D = Calc.CentroidPolygon2D({P3(1, 1, 7), P3(5, 1, 7), P3(5, 3, 7), P3(1, 3, 7)})
        Assert.Equal("3,2,0", Centroid3D.X & "," & Centroid3D.Y & "," & Centroid3D.Z)

        ' Signed as AreaPolygon2D: clockwise in plan is positive.
        Assert.Equal(4.0, Calc.AreaPolygon3D({P3(1, 1, 0), P3(1, 3, 0), P3(3, 3, 0), P3(3, 1, 0), P3(1, 1, 0)}), Precision)
        ' The same square traced counterclockwise in plan gives the negative area.
        Assert.Equal(-4.0, Calc.AreaPolygon3D({P3(1, 1, 0), P3(3, 1, 0), P3(3, 3, 0), P3(1, 3, 0), P3(1, 1, 0)}), Precision)
        ' Tilted along X, so Z is the largest normal component and picks the plan projection.
        Assert.Equal(111.80339887498948, Calc.AreaPolygon3D({P3(0, 0, 0), P3(0, 10, 0), P3(10, 10, 5), P3(10, 0, 5), P3(0, 0, 0)}), Precision)
    End Sub

    <Fact>
    Public Sub BearingsAndArcsecantGiveTheirAngles()
        ' N 40 E, less the 0.0000023 degrees by which the factor 57.29578 falls short of a full turn.
        Assert.Equal("N 39" & Chr(176) & " 59' 59.99"" E", Calc.DecimalDegreesToBearingDMS(400))
        ' 120 degrees lies 60 degrees short of south, toward east, so S 60 E.
        Dim Bearing() As String = Calc.DecimalDegreesToBearing(120).Split(" "c)
        Assert.Equal({"S", "E"}, {Bearing(0), Bearing(2)})
        ' The angle text is compared to 5 places, since it need not read exactly 60.
        Assert.Equal(60.0, CDbl(Bearing(1)), 5)
        ' The results match the arccosine of the reciprocal: 1 gives 0, -1 gives π and -2 gives
        ' acos(-0.5) = 2π/3.
        Assert.Equal(0.0, Calc.ASec(1))
        Assert.Equal(PIx1, Calc.ASec(-1), Precision)
        Assert.Equal(2 * PIx1 / 3, Calc.ASec(-2), Precision)
    End Sub

    <Fact>
    Public Sub DistancesInSpaceMeasureFromTheLines()
        Assert.Equal(1.0, Calc.DistancePointToLine3D(P3(0, 1, 0), P3(0, 0, 0), P3(2, 0, 0)), Precision)
        ' The point lies past the segment's end, yet the distance is 1, not √5 ≈ 2.24 to the
        ' endpoint, so the line is taken as unbounded.
        Assert.Equal(1.0, Calc.DistancePointToLine3D(P3(5, 1, 1), P3(1, 1, 0), P3(3, 1, 0)), Precision)
        ' One line runs along X at Z = 0 and the other along Y at Z = 3; they are skew, and the
        ' gap between them is 3.
        Assert.Equal(3.0, Calc.DistanceLineToLine(P3(0, 0, 0), P3(1, 0, 0), P3(0, 0, 3), P3(0, 1, 3)), Precision)
        ' The lines are parallel, at Y = 0 and Y = 2, so the distance is the gap of 2.
        Assert.Equal(2.0, Calc.DistanceLineToLine(P3(0, 0, 0), P3(1, 0, 0), P3(5, 2, 0), P3(7, 2, 0)), Precision)
        ' Parallel along a diagonal, where the dot product misses the length product by rounding.
        Assert.Equal(0.7071067811865476, Calc.DistanceLineToLine(P3(0, 0, 0), P3(1, 1, 0), P3(0, 1, 0), P3(2, 3, 0)), Precision)
    End Sub

    <Fact>
    Public Sub PointOnLineAtDistanceLiesTowardTheSecondPoint()
        ' Measured from the first point toward the second, 4 along the X axis gives (4,0).
        Dim Plan = Calc.PointOnLineAtDistance2D(P2(0, 0), P2(10, 0), 4)
        Assert.Equal("4,0", Plan.X & "," & Plan.Y)
        Dim Spatial = Calc.PointOnLineAtDistance2D(P3(1, 1, 5), P3(7, 9, 9), 5)
        ' The plan distance from (1,1) to (7,9) is 10, so 5 is halfway, at (4,5); Z comes back 0
        ' because only X and Y are used.
        Assert.Equal("4,5,0", Spatial.X & "," & Spatial.Y & "," & Spatial.Z)
    End Sub

End Class
