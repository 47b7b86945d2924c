Option Explicit On

Public Class clsMath
    'MATH CONSTANTS
    Public Const PId2 As Double = 1.5707963267949
    Public Const PIx1 As Double = 3.14159265358979
    Public Const PIx2 As Double = 6.28318530717959

    ''' <summary>
    ''' These are rounded to eight decimals, so VolumeSphere and both cone volumes carry up to about
    ''' 1e-8 relative error.
    ''' </summary>
    Public Const OneThird As Double = 0.33333333
    Public Const TwoThirds As Double = 0.66666667
    Public Const FourThirds As Double = 1.33333333

    'ANGLE CONSTANTS
    Public Const RAD_90 As Double = PId2
    Public Const RAD_180 As Double = 3.1415926535898
    Public Const RAD_270 As Double = 4.71238898038469
    Public Const RAD_360 As Double = PIx2

    'DEFAULT DOUBLE PRECISION
    Public Const ZERO As Double = 0.00001

    'FOR DETERMINING THE MIN/MAX VALUES
    Private Const MIN_START As Double = 999999999.999
    Private Const MAX_START As Double = -999999999.999
    ''' <summary>
    ''' Value-type structures: assignment and ByVal parameters copy them, so changes made by a
    ''' callee reach the caller only through ByRef.
    ''' </summary>
    Public Structure pt3D
        Dim X As Double
        Dim Y As Double
        Dim Z As Double
    End Structure
    'FOR DETERMINING POINTS ON CIRCUMFERENCE OF CIRCLE (FOR ARCS AND CIRCLES)
    Public Structure pt2D
        Dim X As Double
        Dim Y As Double
    End Structure
    'FOR DETERMINING RECTANGULAR EXTENTS OF A 2D/3D OBJECT
    Public Structure ObjectRange2D
        Dim Low As pt2D
        Dim High As pt2D
    End Structure

    Public Structure ObjectRange3D
        Dim Low As pt3D
        Dim High As pt3D
    End Structure

    ''' <summary>
    ''' Values match the sign of PointSideTest: positive is Left and negative is Right.
    ''' </summary>
    Public Enum LineSide
        OnLine = 0
        Right = -1
        Left = 1
    End Enum

    ''' <summary>
    ''' Set by comparing the first point's distance to the low and high corners of the bounding
    ''' range.
    ''' </summary>
    Public Enum LineOrientation
        LowToHigh = 0
        HighToLow = 1
    End Enum

    Public Enum PolygonOrientation
        Clockwise = 0
        CounterClockwise = 1
    End Enum

    '*************************************************************************************************************
    '*************************************************************************************************************
    '**
    '**  Math Functions
    '**
    '*************************************************************************************************************
    '*************************************************************************************************************
    Public Function PointsAreEqual(ByVal pt1 As pt2D, ByVal pt2 As pt2D) As Boolean
        'TEST FOR POINT EQUALITY WITH DEFAULT ZERO TOLERANCE
        PointsAreEqual = (FloatEqual(pt1.X, pt2.X, ZERO) And FloatEqual(pt1.Y, pt2.Y, ZERO))
    End Function
    Public Function PointsAreEqual(ByVal pt1 As pt3D, ByVal pt2 As pt3D) As Boolean
        'TEST FOR POINT EQUALITY WITH DEFAULT ZERO TOLERANCE
        PointsAreEqual = (FloatEqual(pt1.X, pt2.X, ZERO) And FloatEqual(pt1.Y, pt2.Y, ZERO) And FloatEqual(pt1.Z, pt2.Z, ZERO))
    End Function
    ''' <summary>
    ''' Z is ignored, so points differing only in height compare equal.
    ''' </summary>
    Public Function PointsAreEqualXY(ByVal pt1 As pt3D, ByVal pt2 As pt3D) As Boolean
        'TEST FOR POINT (ON PLANE) EQUALITY WITH DEFAULT ZERO TOLERANCE
        PointsAreEqualXY = (FloatEqual(pt1.X, pt2.X, ZERO) And FloatEqual(pt1.Y, pt2.Y, ZERO))
    End Function

    ''' <summary>
    ''' Absolute tolerance: the gap must be strictly below fltPrecision whatever the size of the
    ''' values, so 1000000.00001 and 1000000.000015 count as equal.
    ''' </summary>
    Public Function FloatEqual(ByVal inValue1 As Double, ByVal inValue2 As Double, Optional ByVal fltPrecision As Double = ZERO) As Boolean
        'TEST FOR FLOAT EQUALITY WITH ZERO TOLERANCE
        FloatEqual = (Math.Abs(inValue2 - inValue1) < fltPrecision)
    End Function

    ''' <summary>
    ''' The Double ZERO default narrows to Single.
    ''' </summary>
    Public Function FloatEqual(ByVal inValue1 As Single, ByVal inValue2 As Single, Optional ByVal fltPrecision As Single = ZERO) As Boolean
        'TEST FOR FLOAT EQUALITY WITH ZERO TOLERANCE
        FloatEqual = (Math.Abs(inValue2 - inValue1) < fltPrecision)
    End Function

    Public Function IsZero(ByVal inValue As Double, Optional ByVal fltPrecision As Double = ZERO) As Boolean
        'TEST IF VALUE IS ZERO WITH ZERO TOLERANCE
        IsZero = (Math.Abs(inValue) < fltPrecision)
    End Function

    Public Function IsZero(ByVal inValue As Single, Optional ByVal fltPrecision As Single = ZERO) As Boolean
        'TEST IF VALUE IS ZERO WITH ZERO TOLERANCE
        IsZero = (Math.Abs(inValue) < fltPrecision)
    End Function

    ''' <summary>
    ''' Rounds inValue to a multiple of RoundToNumber. 17 to 5 gives 15, and with ForceRoundUp gives
    ''' 20, since 3.4 + 0.5 rounds to 4. A quotient beyond Integer range, or a RoundToNumber of 0
    ''' with a nonzero inValue, makes CInt throw OverflowException.
    ''' </summary>
    Public Function RoundToNearestNumber(ByVal inValue As Double, ByVal RoundToNumber As Double, Optional ByVal ForceRoundUp As Boolean = False, Optional ByVal ForceRoundDown As Boolean = False) As Double
        Dim dblValue As Double
        Dim intFactor As Integer

        ' A value equal to RoundToNumber comes back unchanged even when a force flag is set.
        ' Without this, 5 to 5 with ForceRoundUp would give 1.5, rounded to 2, so 10.
        If inValue = RoundToNumber Then
            'ROUNDTONO MATCHES VALUE
            RoundToNearestNumber = inValue
        Else
            ' Math.Round rounds halves to even: 12.5 to 5 gives 2.5, rounded to 2, so 10.
            dblValue = inValue / RoundToNumber

            If ForceRoundUp Then
                dblValue += 0.5   'FORCE TO ROUND UP
                ' ForceRoundUp wins when both flags are set.
                ForceRoundDown = False
            End If
            If ForceRoundDown Then
                dblValue -= 0.5   'FORCE TO ROUND DOWN
            End If

            'TRUNCATE FACTOR AND DETERMINE WHICH SIDE OF ROUNDTONO
            Dim intTruncate As Integer = CInt(Math.Round(dblValue, 0))
            intFactor = CInt(dblValue - intTruncate)

            'FACTOR ROWS TO APPROPRIATE SIDE OF ROUND-TO-NO
            dblValue = intTruncate + intFactor

            'RETURN ROUNDED-TO-VALUE
            RoundToNearestNumber = dblValue * RoundToNumber
        End If
    End Function
    Public Function RadiansToDMS(ByVal inValue As Double) As String
        'RETURN DMS ANGLE AS FORMATTED STRING
        RadiansToDMS = DecimalDegreesToDMS(RadiansToDegrees(inValue))
    End Function

    ''' <summary>
    ''' 30.5125 gives 30 degrees, 30.75 minutes, so 30, and 0.75 × 60 = 45 seconds: 30° 30' 45".
    ''' Whole degrees and minutes come from rounding down through RoundToNearestNumber.
    ''' </summary>
    Public Function DecimalDegreesToDMS(ByVal inValue As Double, Optional ByVal UseDegreeSymbol As Boolean = True) As String
        'CONVERT DECIMAL-DEGREES TO DMS (RETURNED AS FORMATTED STRING)
        Dim dblDeg As Double = RoundToNearestNumber(Math.Abs(inValue), 1, False, True)
        Dim dblWork As Double = (Math.Abs(inValue) - dblDeg) * 60
        Dim dblMin As Double = RoundToNearestNumber(dblWork, 1, False, True)
        ' Seconds are rounded to two decimals, which can yield exactly 60. The carries below fold
        ' that into minutes and degrees.
        Dim dblSecs As Double = Math.Round(((dblWork - dblMin) * 60), 2)

        If dblSecs >= 60 Then
            dblSecs -= 60
            dblMin += 1
        End If

        If dblMin >= 60 Then
            dblMin -= 60
            dblDeg += 1
        End If

        ' The sign goes before the degrees, since minutes and seconds are built from the absolute
        ' value. As text it stays even when the degrees are 0.
        Dim strSign As String = ""
        If inValue < 0 Then
            strSign = "-"
        End If

        If UseDegreeSymbol Then
            ' Chr(176) is the degree sign in Windows-1252. Numbers are converted with the current
            ' culture, so the decimal separator of the seconds follows it.
            DecimalDegreesToDMS = strSign & dblDeg & Chr(176) & " " & dblMin & "' " & dblSecs & """"
        Else
            DecimalDegreesToDMS = strSign & dblDeg & "^ " & dblMin & "' " & dblSecs & """"
        End If
    End Function

    ''' <summary>
    ''' outAngle is in radians and is overwritten with the acute bearing angle. The two labels are
    ''' outputs.
    ''' </summary>
    Private Sub GetBearing(ByRef outAngle As Double, ByRef bearingLabel_NorthSouth As String, ByRef bearingLabel_EastWest As String)
        'CONVERT DECIMAL-DEGREES TO BEARING FORMAT
        While outAngle >= PIx2
            outAngle -= PIx2
        End While
        '
        Const GR_EQ As Boolean = True
        '
        Select Case True
            ' Cases are tried in order, so an angle exactly on a quadrant boundary takes the lower
            ' quadrant: 90 degrees stays N 90 E.
            Case outAngle <= RAD_90 = GR_EQ                               'FIRST QUAD
                bearingLabel_NorthSouth = "N"
                bearingLabel_EastWest = "E"
            Case outAngle <= RAD_180 = GR_EQ                             'SECOND QUAD
                bearingLabel_NorthSouth = "S"
                bearingLabel_EastWest = "E"
                ' The second quadrant is measured back from south: 120 degrees gives S 60 E.
                outAngle = RAD_180 - outAngle
            Case outAngle <= RAD_270 = GR_EQ                              'THIRD QUAD
                bearingLabel_NorthSouth = "S"
                bearingLabel_EastWest = "W"
                ' This simplifies to outAngle minus 180 degrees: 200 gives S 20 W.
                outAngle = (PId2 - ((outAngle - RAD_270) * -1))
            Case Else                                                   'FOURTH QUAD
                bearingLabel_NorthSouth = "N"
                bearingLabel_EastWest = "W"
                ' 300 degrees gives N 60 W.
                outAngle = (PIx2 - outAngle)
        End Select
    End Sub

    ''' <summary>
    ''' Takes degrees, converts them to radians for GetBearing, then converts back. 120 gives S, 60
    ''' degrees, E. The carries in DecimalDegreesToDMS absorb the slight error from the 57.29578
    ''' round trip.
    ''' </summary>
    Public Function DecimalDegreesToBearingDMS(ByVal inValue As Double, Optional ByVal UseDegreeSymbol As Boolean = True) As String
        'RETURN DMS BEARING AS A FORMATTED STRING
        Dim dblRadians As Double = DegreesToRadians(inValue)
        Dim strBearingLabel_EastWest As String = ""
        Dim strBearingLabel_NorthSouth As String = ""

        'CONVERT DECIMAL DEGREES TO RADIANS AND GET BEARING
        GetBearing(dblRadians, strBearingLabel_NorthSouth, strBearingLabel_EastWest)

        'NOW PUT IT BACK INTO DECIMAL DEGREES
        dblRadians = RadiansToDegrees(dblRadians)

        'RETURN DMS BEARING
        DecimalDegreesToBearingDMS = strBearingLabel_NorthSouth & " " & DecimalDegreesToDMS(dblRadians, UseDegreeSymbol) & " " & strBearingLabel_EastWest
    End Function

    Public Function DecimalDegreesToBearing(ByVal inValue As Double) As String
        'RETURN BEARING AS FORMATTED STRING
        Dim dblRadians As Double = DegreesToRadians(inValue)
        Dim strBearingLabel_EastWest As String = ""
        Dim strBearingLabel_NorthSouth As String = ""

        'GET BEARING, BACK IN DECIMAL DEGREES
        GetBearing(dblRadians, strBearingLabel_NorthSouth, strBearingLabel_EastWest)
        dblRadians = RadiansToDegrees(dblRadians)

        'RETURN BEARING
        DecimalDegreesToBearing = strBearingLabel_NorthSouth & " " & dblRadians.ToString & " " & strBearingLabel_EastWest
    End Function

    ''' <summary>
    ''' 57.29578 is 180/π to five decimals, so conversions are off by about 1e-8 relatively.
    ''' RadiansToDegrees uses the same factor, so a round trip returns nearly the input.
    ''' </summary>
    Public Function DegreesToRadians(ByVal inValue As Double) As Double
        'RETURNS RADIAN VALUES
        DegreesToRadians = inValue / 57.29578
    End Function

    Public Function RadiansToDegrees(ByVal inValue As Double) As Double
        'RETURNS DECIMAL-DEGREE VALUES
        RadiansToDegrees = inValue * 57.29578
    End Function

    Public Function AzimuthBetweenPoints2D(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        'CALCULATE AZIMUTH BETWEEN POINTS 1 AND 2
        Dim Pt1, Pt2 As pt2D
        Pt1.X = x1
        Pt1.Y = y1
        Pt2.X = x2
        Pt2.Y = y2
        '
        AzimuthBetweenPoints2D = AzimuthBetweenPoints2D(Pt1, Pt2)
    End Function

    ''' <summary>
    ''' Reduces to the pt2D version, so Z plays no part.
    ''' </summary>
    Public Function AzimuthBetweenPoints2D(ByVal pt1 As pt3D, ByVal pt2 As pt3D) As Double
        'CALCULATE AZIMUTH BETWEEN POINTS 1 AND 2
        Dim ptXY1, ptXY2 As pt2D
        ptXY1.X = pt1.X
        ptXY1.Y = pt1.Y
        ptXY2.X = pt2.X
        ptXY2.Y = pt2.Y
        '
        AzimuthBetweenPoints2D = AzimuthBetweenPoints2D(ptXY1, ptXY2)
    End Function


    ''' <summary>
    ''' Azimuth is in radians, 0 along +Y and growing clockwise toward +X, from 0 up to 2π. (0,0) to
    ''' (1,1) gives π/4, and (0,0) to (-1,-1) gives 5π/4.
    ''' </summary>
    Public Function AzimuthBetweenPoints2D(ByVal pt1 As pt2D, ByVal pt2 As pt2D) As Double
        'CALCULATE AZIMUTH BETWEEN POINTS 1 AND 2
        Dim dy As Double = pt2.Y - pt1.Y   'DELTA Y BETWEEN POINTS
        Dim dx As Double = pt2.X - pt1.X   'DELTA X BETWEEN POINTS

        Select Case True
            ' Exact comparisons: points closer than ZERO but not identical still take the Atan
            ' path.
            Case dx = 0 And dy = 0      'POINTS EQUAL, RETURN A ZERO AZIMUTH
                AzimuthBetweenPoints2D = 0#

            Case dy = 0                 'LINE IS PERPENDICULAR
                If dx > 0 Then
                    AzimuthBetweenPoints2D = Math.PI / 2            'RADIAN NORTH
                Else
                    AzimuthBetweenPoints2D = RAD_270                'RADIAN SOUTH
                End If

            Case dx = 0                  'LINE IS PARRALEL
                If dy > 0 Then
                    AzimuthBetweenPoints2D = 0                      'EAST
                Else
                    AzimuthBetweenPoints2D = Math.PI                'WEST
                End If
            Case Else                   'OTHERWISE WE STILL HAVE A SIMPLE TRIG PROBLEM; INVOLVING QUADRANTS
                ' Atan of |dy/dx| is the acute angle from the X axis, and the quadrant tests below
                ' map it onto the clockwise-from-+Y range.
                AzimuthBetweenPoints2D = Math.Atan(Math.Abs(dy / dx))
                If dy > 0.0# And dx < 0.0# Then                 '               QUAD 4
                    AzimuthBetweenPoints2D = RAD_270 + AzimuthBetweenPoints2D
                ElseIf dy < 0.0# And dx < 0.0# Then             '               QUAD 3
                    AzimuthBetweenPoints2D = RAD_270 - AzimuthBetweenPoints2D
                ElseIf dy < 0.0# And dx > 0.0# Then             '               QUAD 2
                    AzimuthBetweenPoints2D = Math.PI / 2 + AzimuthBetweenPoints2D
                Else                                            '               QUAD 1
                    AzimuthBetweenPoints2D = Math.PI / 2 - AzimuthBetweenPoints2D
                End If
        End Select

    End Function

    ''' <summary>
    ''' Both segments are closed, so touching at an endpoint counts. (0,0)-(2,2) against (0,2)-(2,0)
    ''' gives s = 0.5 and the point (1,1). On False both outputs are set to 0.
    ''' </summary>
    Public Function SegmentsIntersect(ByVal Segment1_X1 As Double, ByVal Segment1_Y1 As Double, ByVal Segment1_X2 As Double _
                                        , ByVal Segment1_Y2 As Double, ByVal Segment2_X1 As Double, ByVal Segment2_Y1 As Double _
                                        , ByVal Segment2_X2 As Double, ByVal Segment2_Y2 As Double, ByRef Intersection_X As Double _
                                        , ByRef Intersection_Y As Double) As Boolean
        Dim r As Double
        Dim s As Double

        Dim dx1 As Double = Segment1_X2 - Segment1_X1
        Dim dy1 As Double = Segment1_Y2 - Segment1_Y1
        Dim dx2 As Double = Segment2_X2 - Segment2_X1
        Dim dy2 As Double = Segment2_Y2 - Segment2_Y1

        ' Exact zero test: parallel or collinear segments, including overlapping ones, return
        ' False.
        If (dx2 * dy1 - dy2 * dx1) = 0.0 Then
            SegmentsIntersect = False
            Intersection_X = 0
            Intersection_Y = 0
        Else
            ' r is the fraction along segment 2 and s the fraction along segment 1. The point
            ' itself is built from s on segment 1.
            r = ((dx1 * (Segment2_Y1 - Segment1_Y1) + dy1 * (Segment1_X1 - Segment2_X1)) / (dx2 * dy1 - dy2 * dx1))
            s = ((dx2 * (Segment1_Y1 - Segment2_Y1) + dy2 * (Segment2_X1 - Segment1_X1)) / (dy2 * dx1 - dx2 * dy1))

            If (r >= 0.0) And (r <= 1.0) And (s >= 0.0) And (s <= 1.0) Then
                SegmentsIntersect = True
                Intersection_X = Segment1_X1 + s * dx1
                Intersection_Y = Segment1_Y1 + s * dy1
            Else
                SegmentsIntersect = False
                Intersection_X = 0
                Intersection_Y = 0
            End If
        End If

    End Function

    Public Function LengthHypotenuse(ByVal Side1 As Double, ByVal Side2 As Double) As Double
        'RETURN THE LENGTH BETWEEN TWO POINTS
        LengthHypotenuse = Math.Sqrt(((Side1 ^ 2) + (Side2 ^ 2)))
    End Function

    Public Function ConvertPt3dToPt2d(ByVal inPt As pt3D) As pt2D
        'CONVERT A 3D POINT TO A 2D POINT (REMOVES A Z VALUE)
        Dim outPt2d As pt2D
        outPt2d.X = inPt.X
        outPt2d.Y = inPt.Y
        ConvertPt3dToPt2d = outPt2d
    End Function

    Public Function ConvertPt2dToPt3d(ByVal inPt As pt2D, Optional ByVal zValue As Double = 0) As pt3D
        'CONVERT A 2D POINT TO A 3D POINT
        Dim outPt3d As pt3D
        outPt3d.X = inPt.X
        outPt3d.Y = inPt.Y
        outPt3d.Z = zValue
        ConvertPt2dToPt3d = outPt3d
    End Function

    Public Function DistanceBetweenPoints2D(ByVal Pt1 As pt2D, ByVal Pt2 As pt2D) As Double
        'RETURN THE LENGTH BETWEEN TWO POINTS
        DistanceBetweenPoints2D = Math.Sqrt((((Pt2.X - Pt1.X) ^ 2) + ((Pt2.Y - Pt1.Y) ^ 2)))
    End Function

    ''' <summary>
    ''' The pt3D overloads measure in plan, with Z ignored.
    ''' </summary>
    Public Function DistanceBetweenPoints2D(ByVal Pt1 As pt3D, ByVal Pt2 As pt3D) As Double
        'RETURN THE LENGTH BETWEEN TWO POINTS
        DistanceBetweenPoints2D = Math.Sqrt((((Pt2.X - Pt1.X) ^ 2) + ((Pt2.Y - Pt1.Y) ^ 2)))
    End Function

    Public Function DistanceBetweenPoints2D(ByVal Pt1 As pt2D, ByVal Pt2 As pt3D) As Double
        'RETURN THE LENGTH BETWEEN TWO POINTS
        DistanceBetweenPoints2D = Math.Sqrt((((Pt2.X - Pt1.X) ^ 2) + ((Pt2.Y - Pt1.Y) ^ 2)))
    End Function

    Public Function DistanceBetweenPoints2D(ByVal Pt1 As pt3D, ByVal Pt2 As pt2D) As Double
        'RETURN THE LENGTH BETWEEN TWO POINTS
        DistanceBetweenPoints2D = Math.Sqrt((((Pt2.X - Pt1.X) ^ 2) + ((Pt2.Y - Pt1.Y) ^ 2)))
    End Function


    Public Function DistanceBetweenPoints3D(ByVal Pt1 As pt3D, ByVal Pt2 As pt3D) As Double
        'RETURN THE LENGTH BETWEEN TWO POINTS
        DistanceBetweenPoints3D = Math.Sqrt((((Pt2.X - Pt1.X) ^ 2) + ((Pt2.Y - Pt1.Y) ^ 2) + ((Pt2.Z - Pt1.Z) ^ 2)))
    End Function

    Public Function Point2dZero() As pt2D
        'RETURN A STRUCTURE OF FILLED WITH ZEROS
        Dim Pt As pt2D
        Pt.X = 0
        Pt.Y = 0
        Point2dZero = Pt
    End Function

    Public Function Point3dZero() As pt3D
        'RETURN A STRUCTURE OF FILLED WITH ZEROS
        Dim Pt As pt3D
        Pt.X = 0
        Pt.Y = 0
        Pt.Z = 0
        Point3dZero = Pt
    End Function

    ''' <summary>
    ''' LinePts needs at least two points, because LinePts(intLbound + 1) is read before the loop.
    ''' WhatSide starts as the side of the first segment and follows the nearest segment found.
    ''' </summary>
    Public Function DistancePointToLineString2D(ByVal TestPt As pt2D, ByVal LinePts() As pt2D, ByRef intPoint As pt2D _
                                           , ByRef WhatSide As LineSide) As Double
        'RETURN THE MIN DISTANCE FROM PTTEST TO A LINE STRING
        Dim X As Integer
        Dim intLbound As Integer = LBound(LinePts)
        Dim intUbound As Integer = (UBound(LinePts) - 1)
        Dim dblPresentDistance As Double
        ' If no segment qualifies, this start value is returned and intPoint is left as the caller
        ' passed it.
        Dim dblLowestDistance As Double = MIN_START
        Dim dblShortestDistance As Double
        Dim ptShortestIntPoint As pt2D
        Dim WhichSide As LineSide = WhatSideIsPointOn(LinePts(intLbound), LinePts(intLbound + 1), TestPt)

        For X = intLbound To intUbound
            'CALCULATE DISTANCE FROM POINT TO CURRENT LINE SEGMENT
            dblPresentDistance = DistancePointToLine2D(TestPt, LinePts(X), LinePts(X + 1), ptShortestIntPoint)
            ' The -1 from a degenerate segment is skipped. A point on a segment gives 0.
            If dblPresentDistance >= 0 Then
                'IFF A DISTANCE EXISTS, USE IT
                dblShortestDistance = Math.Min(dblLowestDistance, dblPresentDistance) 'ensure assignment of lowest value
                ' The strict comparison keeps the earlier segment when two distances tie.
                If dblShortestDistance < dblLowestDistance Then
                    dblLowestDistance = dblShortestDistance
                    intPoint = ptShortestIntPoint
                    WhichSide = WhatSideIsPointOn(LinePts(X), LinePts(X + 1), TestPt)
                End If
            End If
        Next
        '
        WhatSide = WhichSide
        DistancePointToLineString2D = dblLowestDistance
    End Function

    ''' <summary>
    ''' Works on the XY projection, and the returned intPoint has Z = 0.
    ''' </summary>
    Public Function DistancePointToLineString2D(ByVal TestPt As pt3D, ByVal LinePts() As pt3D, ByRef intPoint As pt3D _
                                           , ByRef WhatSide As LineSide) As Double
        'RETURN THE MIN DISTANCE FROM PTTEST TO A LINE STRING
        Dim X As Integer
        Dim intLbound As Integer = LBound(LinePts)
        Dim intUbound As Integer = UBound(LinePts)
        Dim aryPt2D(intUbound) As pt2D
        For X = intLbound To intUbound
            aryPt2D(X) = ConvertPt3dToPt2d(LinePts(X))
        Next
        ' After the copy, intUbound becomes the start index of the last segment.
        intUbound -= 1
        Dim ptTest As pt2D = ConvertPt3dToPt2d(TestPt)
        '
        Dim dblPresentDistance As Double
        Dim dblLowestDistance As Double = MIN_START
        Dim dblShortestDistance As Double
        Dim ptShortestIntPoint As pt2D
        Dim WhichSide As LineSide = WhatSideIsPointOn(aryPt2D(intLbound), aryPt2D(intLbound + 1), ptTest)
        '
        For X = intLbound To intUbound
            'CALCULATE DISTANCE FROM POINT TO CURRENT LINE SEGMENT
            dblPresentDistance = DistancePointToLine2D(ptTest, aryPt2D(X), aryPt2D(X + 1), ptShortestIntPoint)
            If dblPresentDistance >= 0 Then
                'IFF A DISTANCE EXISTS, USE IT
                dblShortestDistance = Math.Min(dblLowestDistance, dblPresentDistance) 'ensure assignment of lowest value
                If dblShortestDistance < dblLowestDistance Then
                    dblLowestDistance = dblShortestDistance
                    ' The nearest point comes back with Z = 0.
                    intPoint = ConvertPt2dToPt3d(ptShortestIntPoint, 0)
                    WhichSide = WhatSideIsPointOn(aryPt2D(X), aryPt2D(X + 1), ptTest)
                End If
            End If
        Next
        '
        WhatSide = WhichSide
        DistancePointToLineString2D = dblLowestDistance
    End Function

    ''' <summary>
    ''' Plan distance from TestPt to the closed segment, with IntPt receiving the nearest point.
    ''' Returns -1, leaving IntPt untouched, when the segment is shorter than ZERO. (1,1) against
    ''' (0,0)-(2,0) gives u = 0.5, IntPt (1,0) and distance 1.
    ''' </summary>
    Public Function DistancePointToLine2D(ByVal TestPt As pt2D, ByVal LinePt1 As pt2D, ByVal LinePt2 As pt2D, ByRef IntPt As pt2D) As Double
        Dim LineLength As Double = DistanceBetweenPoints2D(LinePt1, LinePt2)
        If LineLength < ZERO Then
            DistancePointToLine2D = -1
            Exit Function
        End If

        ' u is the projection of TestPt onto the segment as a fraction of its length: 0 is LinePt1
        ' and 1 is LinePt2.
        Dim u As Double = ((TestPt.X - LinePt1.X) * (LinePt2.X - LinePt1.X) _
            + (TestPt.Y - LinePt1.Y) * (LinePt2.Y - LinePt1.Y)) _
             / (LineLength * LineLength)

        ' The lower cutoff is ZERO rather than 0, so projections landing within that fraction
        ' of LinePt1 are answered by the endpoint.
        If (u < ZERO) Or (u > 1) Then
            ' CLOSEST POINT DOES NOT FALL WITHIN THE LINE SEGMENT, 
            ' TAKE THE SHORTER DISTANCE TO AN ENDPOINT
            IntPt.X = DistanceBetweenPoints2D(TestPt, LinePt1)
            IntPt.Y = DistanceBetweenPoints2D(TestPt, LinePt2)
            If IntPt.X > IntPt.Y Then
                DistancePointToLine2D = IntPt.Y
                IntPt = LinePt2
            Else
                DistancePointToLine2D = IntPt.X
                IntPt = LinePt1
            End If
        Else
            IntPt.X = LinePt1.X + u * (LinePt2.X - LinePt1.X)
            IntPt.Y = LinePt1.Y + u * (LinePt2.Y - LinePt1.Y)
            DistancePointToLine2D = DistanceBetweenPoints2D(TestPt, IntPt)
        End If

    End Function

    ''' <summary>
    ''' Same as the pt2D overload, working in plan only.
    ''' </summary>
    Public Function DistancePointToLine2D(ByVal TestPt As pt3D, ByVal LinePt1 As pt3D, ByVal LinePt2 As pt3D, ByRef IntPt As pt3D) As Double
        Dim LineLength As Double = DistanceBetweenPoints2D(LinePt1, LinePt2)
        If LineLength < ZERO Then
            DistancePointToLine2D = -1
            Exit Function
        End If

        Dim u As Double = ((TestPt.X - LinePt1.X) * (LinePt2.X - LinePt1.X) _
            + (TestPt.Y - LinePt1.Y) * (LinePt2.Y - LinePt1.Y)) _
             / (LineLength * LineLength)

        If (u < ZERO) Or (u > 1) Then
            ' CLOSEST POINT DOES NOT FALL WITHIN THE LINE SEGMENT, 
            ' TAKE THE SHORTER DISTANCE TO AN ENDPOINT
            IntPt.X = DistanceBetweenPoints2D(TestPt, LinePt1)
            IntPt.Y = DistanceBetweenPoints2D(TestPt, LinePt2)
            If IntPt.X > IntPt.Y Then
                DistancePointToLine2D = IntPt.Y
                IntPt = LinePt2
            Else
                DistancePointToLine2D = IntPt.X
                IntPt = LinePt1
            End If
        Else
            ' Only X and Y are set here, so IntPt.Z keeps the caller's value. The endpoint branch
            ' copies the endpoint's Z instead.
            IntPt.X = LinePt1.X + u * (LinePt2.X - LinePt1.X)
            IntPt.Y = LinePt1.Y + u * (LinePt2.Y - LinePt1.Y)
            DistancePointToLine2D = DistanceBetweenPoints2D(TestPt, IntPt)
        End If

    End Function

    Public Function DistancePointToLine3D(ByVal TestPt As pt3D, ByVal LineStart As pt3D, ByVal LineEnd As pt3D) As Double
        'DISTANCE IN 3D PART
        Dim vl, u, p, L As Double
        Dim ux As Double = LineEnd.X - LineStart.X
        Dim uy As Double = LineEnd.Y - LineStart.Y
        Dim uz As Double = LineEnd.Z - LineStart.Z
        Dim luSq As Double = ux * ux + uy * uy + uz * uz
        'VECTOR FROM THE LINE START TO THE TEST POINT
        Dim wx As Double = TestPt.X - LineStart.X
        Dim wy As Double = TestPt.Y - LineStart.Y
        Dim wz As Double = TestPt.Z - LineStart.Z
        vl = ux * wx + uy * wy + uz * wz
        p = Math.Sqrt(luSq)
        u = vl / p
        L = Math.Sqrt(wx * wx + wy * wy + wz * wz - u * u)

        DistancePointToLine3D = L
    End Function

    ''' <summary>
    ''' Returns an absolute distance. The normal need not be unit length, because d is divided by
    ''' the normal's length. Point (0,0,5), plane point at the origin and normal (0,0,2) give d =
    ''' -10, norm 2, result 5. A zero normal gives 0/0, so NaN.
    ''' </summary>
    Public Function DistancePointToPlane(ByVal X1 As Double, ByVal Y1 As Double, ByVal z1 As Double, ByVal X2 As Double, ByVal Y2 As Double, ByVal z2 As Double, ByVal nx2 As Double, ByVal ny2 As Double, ByVal nz2 As Double) As Double
        'DISTANCE IN 3D PART
        Dim d As Double
        Dim delta_x As Double
        Dim delta_y As Double
        Dim delta_z As Double

        ' Calculate the distance between the point and the plane
        ' point: (x1,y1,z1)
        ' plane point: (x2,y2,z2)
        ' normal to plane: (nx2,ny2,nz2)

        delta_x = X2 - X1
        delta_y = Y2 - Y1
        delta_z = z2 - z1

        d = delta_x * nx2 + delta_y * ny2 + delta_z * nz2

        Dim norm As Double = Math.Sqrt(nx2 * nx2 + ny2 * ny2 + nz2 * nz2)
        DistancePointToPlane = Math.Abs(d / norm)
    End Function

    Public Function DistanceLineToLine(ByVal Line1_Start As pt3D, ByVal Line1_End As pt3D, ByVal Line2_Start As pt3D, ByVal Line2_End As pt3D) As Double
        'DISTANCE IN 3D PART
        Dim LenAB, LenCD As Double
        Dim LenAB_CD As Double
        Dim A, B, C As Double

        'DIRECTIONS OF THE TWO LINES
        Dim AB As pt3D = VectorSubract3D(Line1_Start, Line1_End)
        Dim CD As pt3D = VectorSubract3D(Line2_Start, Line2_End)

        LenAB = Math.Sqrt(AB.X * AB.X + AB.Y * AB.Y + AB.Z * AB.Z)
        LenCD = Math.Sqrt(CD.X * CD.X + CD.Y * CD.Y + CD.Z * CD.Z)

        LenAB_CD = AB.X * CD.X + AB.Y * CD.Y + AB.Z * CD.Z

        If FloatEqual(LenAB_CD, LenAB * LenCD) Then
            'Then calculate the distance from Line2_End and Line2 Line1_End
            DistanceLineToLine = DistancePointToLine3D(Line2_End, Line1_Start, Line1_End)
        Else
            'Calculate 3DVector that is perpendicular to both lines
            VectorCrossProduct(A, B, C, AB.X, AB.Y, AB.Z, CD.X, CD.Y, CD.Z)

            'Calculate the distance from Line1_Start to the plane through Line2 parallel to both lines
            DistanceLineToLine = DistancePointToPlane(Line1_Start.X, Line1_Start.Y, Line1_Start.Z, Line2_Start.X, Line2_Start.Y, Line2_Start.Z, A, B, C)
        End If
    End Function

    Public Function MidPointOnLine2D(ByVal pt1 As pt2D, ByVal pt2 As pt2D) As pt2D
        'GET THE MIDPOINT BETWEEN TWO TWO POINTS
        Dim ptOut As pt2D
        ptOut.X = (pt1.X + pt2.X) / 2
        ptOut.Y = (pt1.Y + pt2.Y) / 2
        MidPointOnLine2D = ptOut
    End Function

    ''' <summary>
    ''' Z is left at 0. MidPointOnLine3D averages Z as well.
    ''' </summary>
    Public Function MidPointOnLine2D(ByVal pt1 As pt3D, ByVal pt2 As pt3D) As pt3D
        'GET THE MIDPOINT BETWEEN TWO TWO POINTS
        Dim ptOut As pt3D
        ptOut.X = (pt1.X + pt2.X) / 2
        ptOut.Y = (pt1.Y + pt2.Y) / 2
        MidPointOnLine2D = ptOut
    End Function

    Public Function MidPointOnLine3D(ByVal pt1 As pt3D, ByVal pt2 As pt3D) As pt3D
        'GET THE MIDPOINT BETWEEN TWO TWO POINTS
        Dim ptOut As pt3D
        ptOut.X = (pt1.X + pt2.X) / 2
        ptOut.Y = (pt1.Y + pt2.Y) / 2
        ptOut.Z = (pt1.Z + pt2.Z) / 2
        MidPointOnLine3D = ptOut
    End Function

    ''' <summary>
    ''' Returns numPoints points from pt1 toward pt2, spaced a numPoints-th of the line, and pt2
    ''' itself is not among them. (0,0) to (10,0) with 5 gives X = 0, 2, 4, 6, 8. A numPoints of 0
    ''' gives an empty array.
    ''' </summary>
    Public Function PointsAlongLine2D(ByVal pt1 As pt2D, ByVal pt2 As pt2D, ByVal numPoints As Integer) As pt2D()
        'RETURN PHYSICAL POINTS ALONG A LINE SEGMENT
        Dim DeltaX As Double = pt2.X - pt1.X
        Dim DeltaY As Double = pt2.Y - pt1.Y
        Dim LineLength As Double = DistanceBetweenPoints2D(pt1, pt2)
        Dim Increment As Double = (LineLength / numPoints)
        Dim SourceIncrementX As Double = DeltaX / numPoints
        Dim SourceIncrementY As Double = DeltaY / numPoints
        Dim X As Integer

        'START TO CALCULATE POINTS
        Dim aryNewPoints() As pt2D
        Dim intLbound As Integer = 0, intUbound As Integer = numPoints - 1
        ReDim aryNewPoints(intUbound)
        For X = intLbound To intUbound
            If (X * Increment) > LineLength Then
                If PointsAreEqual(pt2, aryNewPoints(X - 1)) Then
                    ReDim Preserve aryNewPoints(X - 1)
                    Exit For
                Else
                    aryNewPoints(X) = pt2
                    ReDim Preserve aryNewPoints(X)
                    Exit For
                End If
            End If
            With aryNewPoints(X)
                .X = pt1.X + (SourceIncrementX * X)
                .Y = pt1.Y + (SourceIncrementY * X)
            End With
        Next

        PointsAlongLine2D = aryNewPoints
    End Function

    ''' <summary>
    ''' Uses the same spacing in plan. Only X and Y are set, so every returned Z is 0.
    ''' </summary>
    Public Function PointsAlongLine2D(ByVal pt1 As pt3D, ByVal pt2 As pt3D, ByVal numPoints As Integer) As pt3D()
        'RETURN PHYSICAL POINTS ALONG A LINE SEGMENT
        Dim DeltaX As Double = pt2.X - pt1.X
        Dim DeltaY As Double = pt2.Y - pt1.Y
        Dim LineLength As Double = DistanceBetweenPoints2D(pt1, pt2)
        Dim Increment As Double = (LineLength / numPoints)
        Dim SourceIncrementX As Double = DeltaX / numPoints
        Dim SourceIncrementY As Double = DeltaY / numPoints
        Dim X As Integer

        'START TO CALCULATE POINTS
        Dim aryNewPoints() As pt3D
        Dim intLbound As Integer = 0, intUbound As Integer = numPoints - 1
        ReDim aryNewPoints(intUbound)
        For X = intLbound To intUbound
            If (X * Increment) > LineLength Then
                If PointsAreEqual(pt2, aryNewPoints(X - 1)) Then
                    ReDim Preserve aryNewPoints(X - 1)
                    Exit For
                Else
                    aryNewPoints(X) = pt2
                    ReDim Preserve aryNewPoints(X)
                    Exit For
                End If
            End If
            With aryNewPoints(X)
                .X = pt1.X + (SourceIncrementX * X)
                .Y = pt1.Y + (SourceIncrementY * X)
            End With
        Next

        PointsAlongLine2D = aryNewPoints
    End Function

    ''' <summary>
    ''' Points are spaced exactly distanceBtwnPts along the line. The count is CInt(LineLength /
    ''' distanceBtwnPts), which rounds half to even. Length 10 with spacing 3 gives 0, 3, 6, while
    ''' spacing 4 gives 2.5, rounded to 2, so 0, 4. Coincident points give an empty array. A spacing
    ''' of 0 makes CInt throw OverflowException.
    ''' </summary>
    Public Function PointsAlongLine2D(ByVal pt1 As pt2D, ByVal pt2 As pt2D, ByVal distanceBtwnPts As Double) As pt2D()
        'RETURN PHYSICAL POINTS ALONG A LINE SEGMENT
        Dim DeltaX As Double = pt2.X - pt1.X
        Dim DeltaY As Double = pt2.Y - pt1.Y
        Dim LineLength As Double = DistanceBetweenPoints2D(pt1, pt2)
        Dim NumPoints As Double = (LineLength / distanceBtwnPts)
        Dim SourceIncrementX As Double = DeltaX / NumPoints
        Dim SourceIncrementY As Double = DeltaY / NumPoints
        Dim X As Integer

        'START TO CALCULATE POINTS
        Dim aryNewPoints() As pt2D
        Dim intLbound As Integer = 0, intUbound As Integer = CInt(NumPoints) - 1
        ReDim aryNewPoints(intUbound)
        For X = intLbound To intUbound
            If (X * distanceBtwnPts) > LineLength Then
                'POINT IS BEYOND END OF LINE
                If PointsAreEqual(pt2, aryNewPoints(X - 1)) Then
                    ReDim Preserve aryNewPoints(X - 1)
                    Exit For
                Else
                    aryNewPoints(X) = pt2
                    ReDim Preserve aryNewPoints(X)
                    Exit For
                End If
            End If
            With aryNewPoints(X)
                .X = pt1.X + (SourceIncrementX * X)
                .Y = pt1.Y + (SourceIncrementY * X)
            End With
        Next
        PointsAlongLine2D = aryNewPoints
    End Function

    ''' <summary>
    ''' Only X and Y are set, so every returned Z is 0.
    ''' </summary>
    Public Function PointsAlongLine2D(ByVal pt1 As pt3D, ByVal pt2 As pt3D, ByVal distanceBtwnPts As Double) As pt3D()
        'RETURN PHYSICAL POINTS ALONG A LINE SEGMENT
        Dim DeltaX As Double = pt2.X - pt1.X
        Dim DeltaY As Double = pt2.Y - pt1.Y
        Dim LineLength As Double = DistanceBetweenPoints2D(pt1, pt2)
        Dim NumPoints As Double = (LineLength / distanceBtwnPts)
        Dim SourceIncrementX As Double = DeltaX / NumPoints
        Dim SourceIncrementY As Double = DeltaY / NumPoints
        Dim X As Integer

        'START TO CALCULATE POINTS
        Dim aryNewPoints() As pt3D
        Dim intLbound As Integer = 0, intUbound As Integer = CInt(NumPoints) - 1
        ReDim aryNewPoints(intUbound)
        For X = intLbound To intUbound
            If (X * distanceBtwnPts) > LineLength Then
                'POINT IS BEYOND END OF LINE
                If PointsAreEqualXY(pt2, aryNewPoints(X - 1)) Then
                    ReDim Preserve aryNewPoints(X - 1)
                    Exit For
                Else
                    aryNewPoints(X) = pt2
                    ReDim Preserve aryNewPoints(X)
                    Exit For
                End If
            End If
            With aryNewPoints(X)
                .X = pt1.X + (SourceIncrementX * X)
                .Y = pt1.Y + (SourceIncrementY * X)
            End With
        Next
        '
        PointsAlongLine2D = aryNewPoints
    End Function

    ''' <summary>
    ''' Returns numPoints + 1 points with both ends included: (0,0,0) to (10,0,0) with 5 gives X =
    ''' 0, 2, 4, 6, 8, 10.
    ''' </summary>
    Public Function PointsAlongLine3D(ByVal pt1 As pt3D, ByVal pt2 As pt3D, ByVal numPoints As Integer) As pt3D()
        'RETURN PHYSICAL POINTS ALONG A LINE SEGMENT
        Dim DeltaX As Double = pt2.X - pt1.X
        Dim DeltaY As Double = pt2.Y - pt1.Y
        Dim DeltaZ As Double = pt2.Z - pt1.Z
        Dim LineLength As Double = DistanceBetweenPoints3D(pt1, pt2)
        Dim Increment As Double = (LineLength / numPoints)
        Dim SourceIncrementX As Double = DeltaX / numPoints
        Dim SourceIncrementY As Double = DeltaY / numPoints
        Dim SourceIncrementZ As Double = DeltaZ / numPoints
        Dim X As Integer

        'START TO CALCULATE POINTS || THERE WILL BE (N+1) POINTS
        Dim aryNewPoints() As pt3D
        Dim intLbound As Integer = 0, intUbound As Integer = numPoints
        ReDim aryNewPoints(intUbound)
        For X = intLbound To intUbound
            ' This is true only through rounding on the last step, when X * Increment exceeds
            ' LineLength. The last slot then takes pt2 itself.
            If (X * Increment) > LineLength Then
                If PointsAreEqual(pt2, aryNewPoints(X - 1)) Then
                    ReDim Preserve aryNewPoints(X - 1)
                    Exit For
                Else
                    aryNewPoints(X) = pt2
                    ReDim Preserve aryNewPoints(X)
                    Exit For
                End If
            End If
            With aryNewPoints(X)
                .X = pt1.X + (SourceIncrementX * X)
                .Y = pt1.Y + (SourceIncrementY * X)
                .Z = pt1.Z + (SourceIncrementZ * X)
            End With
        Next

        PointsAlongLine3D = aryNewPoints
    End Function

    ''' <summary>
    ''' Points are spaced exactly distanceBtwnPts apart, and pt2 is appended when the last computed
    ''' point falls short of it. Length 10 with spacing 3 gives 0, 3, 6, 10. Spacing 4 rounds 2.5
    ''' down to 2 and gives 0, 4, 10.
    ''' </summary>
    Public Function PointsAlongLine3D(ByVal pt1 As pt3D, ByVal pt2 As pt3D, ByVal distanceBtwnPts As Double) As pt3D()
        'RETURN PHYSICAL POINTS ALONG A LINE SEGMENT
        Dim DeltaX As Double = pt2.X - pt1.X
        Dim DeltaY As Double = pt2.Y - pt1.Y
        Dim DeltaZ As Double = pt2.Z - pt1.Z
        Dim LineLength As Double = DistanceBetweenPoints3D(pt1, pt2)
        Dim NumPoints As Double = (LineLength / distanceBtwnPts)
        Dim SourceIncrementX As Double = DeltaX / NumPoints
        Dim SourceIncrementY As Double = DeltaY / NumPoints
        Dim SourceIncrementZ As Double = DeltaZ / NumPoints
        Dim X As Integer

        'START TO CALCULATE POINTS
        Dim aryNewPoints() As pt3D
        Dim intLbound As Integer = 0, intUbound As Integer = CInt(NumPoints) - 1
        ReDim aryNewPoints(intUbound)
        For X = intLbound To intUbound
            If (X * distanceBtwnPts) > LineLength Then
                'POINT IS BEYOND END OF LINE
                If PointsAreEqual(pt2, aryNewPoints(X - 1)) Then
                    X -= 1
                Else
                    aryNewPoints(X) = pt2
                End If
                ReDim Preserve aryNewPoints(X)
                Exit For
            End If
            With aryNewPoints(X)
                .X = pt1.X + (SourceIncrementX * X)
                .Y = pt1.Y + (SourceIncrementY * X)
                .Z = pt1.Z + (SourceIncrementZ * X)
            End With
        Next
        'IF WE RAN OUT OF POINTS MANUALLY, ADD THE LAST POINT
        If X > intUbound Then
            If Not PointsAreEqual(pt2, aryNewPoints(intUbound)) Then
                X = intUbound + 1
                ReDim Preserve aryNewPoints(X)
                With aryNewPoints(X)
                    .X = pt2.X
                    .Y = pt2.Y
                    .Z = pt2.Z
                End With
            End If
        End If

        PointsAlongLine3D = aryNewPoints
    End Function

    Public Function PointOnLineAtDistance2D(ByVal pt1 As pt2D, ByVal pt2 As pt2D, ByVal dDist As Double) As pt2D
        'RETURN THE POINT dDist FROM pt1 TOWARD pt2
        Dim outPt As pt2D
        Dim dRatio As Double = dDist / DistanceBetweenPoints2D(pt1, pt2)
        outPt.X = pt1.X + (pt2.X - pt1.X) * dRatio
        outPt.Y = pt1.Y + (pt2.Y - pt1.Y) * dRatio
        PointOnLineAtDistance2D = outPt
    End Function

    ''' <summary>
    ''' Works in plan: Z is left at 0.
    ''' </summary>
    Public Function PointOnLineAtDistance2D(ByVal pt1 As pt3D, ByVal pt2 As pt3D, ByVal dDist As Double) As pt3D
        PointOnLineAtDistance2D = ConvertPt2dToPt3d(PointOnLineAtDistance2D(ConvertPt3dToPt2d(pt1), ConvertPt3dToPt2d(pt2), dDist))
    End Function

    Public Function VectorAdd2D(ByVal Vector1 As pt2D, ByVal Vector2 As pt2D) As pt2D
        'RETURN THE SUM OF TWO VECTORS
        VectorAdd2D.X = Vector1.X + Vector2.X
        VectorAdd2D.Y = Vector1.Y + Vector2.Y
    End Function

    Public Function VectorAdd3D(ByVal Vector1 As pt3D, ByVal Vector2 As pt3D) As pt3D
        'RETURN THE SUM OF TWO VECTORS
        VectorAdd3D.X = Vector1.X + Vector2.X
        VectorAdd3D.Y = Vector1.Y + Vector2.Y
        VectorAdd3D.Z = Vector1.Z + Vector2.Z
    End Function


    ''' <summary>
    ''' Returns Vector2 minus Vector1, the vector from Vector1 to Vector2: (1,1) and (4,5) give
    ''' (3,4).
    ''' </summary>
    Public Function VectorSubract2D(ByVal Vector1 As pt2D, ByVal Vector2 As pt2D) As pt2D
        'RETURN THE DIFFERENCE OF TWO VECTORS
        VectorSubract2D.X = Vector2.X - Vector1.X
        VectorSubract2D.Y = Vector2.Y - Vector1.Y
    End Function

    ''' <summary>
    ''' Returns Vector2 minus Vector1, as in the 2D version.
    ''' </summary>
    Public Function VectorSubract3D(ByVal Vector1 As pt3D, ByVal Vector2 As pt3D) As pt3D
        'RETURN THE DIFFERENCE OF TWO VECTORS
        VectorSubract3D.X = Vector2.X - Vector1.X
        VectorSubract3D.Y = Vector2.Y - Vector1.Y
        VectorSubract3D.Z = Vector2.Z - Vector1.Z
    End Function


    ''' <summary>
    ''' Writes Vector1 × Vector2, right-handed, into the ByRef X, Y, Z: (1,0,0) × (0,1,0) gives
    ''' (0,0,1).
    ''' </summary>
    Public Sub VectorCrossProduct(ByRef X As Double, ByRef Y As Double, ByRef Z As Double, ByVal x1 As Double, ByVal y1 As Double _
                                , ByVal z1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal z2 As Double)
        'RETURN VECTOR CROSS PRODUCT
        X = y1 * z2 - z1 * y2
        Y = z1 * x2 - x1 * z2
        Z = x1 * y2 - y1 * x2
    End Sub

    ''' <summary>
    ''' The result is the direction from Vector1 to Vector2, (dx, dy), turned to (dy, -dx), a
    ''' quarter turn clockwise with Y up. (0,0) and (1,0) give (0,-1).
    ''' </summary>
    Public Function VectorCrossProduct2D(ByVal Vector1 As pt2D, ByVal Vector2 As pt2D) As pt2D
        'RETURN VECTOR CROSS PRODUCT
        VectorCrossProduct2D.X = Vector2.Y - Vector1.Y
        VectorCrossProduct2D.Y = (Vector2.X - Vector1.X) * -1
    End Function

    Public Function VectorCrossProduct3D(ByVal Vector1 As pt3D, ByVal Vector2 As pt3D) As pt3D
        'RETURN VECTOR CROSS PRODUCT
        VectorCrossProduct3D.X = Vector1.Y * Vector2.Z - Vector1.Z * Vector2.Y
        VectorCrossProduct3D.Y = Vector1.Z * Vector2.X - Vector1.X * Vector2.Z
        VectorCrossProduct3D.Z = Vector1.X * Vector2.Y - Vector1.Y * Vector2.X
    End Function


    ''' <summary>
    ''' L is reused as the scale factor, new length over current length. (3,4,0) with L = 10 scales
    ''' by 2 to (6,8,0). A zero vector gives NaN components.
    ''' </summary>
    Public Sub VectorSetLength(ByVal L As Double, ByRef X As Double, ByRef Y As Double, ByRef Z As Double)
        'SET THE VECTOR LENGTH BY MODIFYING VECTOR COORDINATES
        L = L / Math.Sqrt(X * X + Y * Y + Z * Z)
        X = X * L
        Y = Y * L
        Z = Z * L
    End Sub

    ''' <summary>
    ''' Z change divided by plan distance, that is rise over run. (0,0,0) to (3,4,2) gives 2/5 =
    ''' 0.4. Points stacked vertically give ±Infinity, or NaN if they coincide.
    ''' </summary>
    Public Function SlopeOfLine3D(ByVal LinePt1 As pt3D, ByVal LinePt2 As pt3D) As Double
        'RETURN THE SLOPE OF A LINE (RUN DISTANCE / RISE DISTANCE)   TAN(Theta)
        SlopeOfLine3D = ((LinePt2.Z - LinePt1.Z) / (DistanceBetweenPoints2D(LinePt1, LinePt2)))
    End Function

    ''' <summary>
    ''' Double division: equal X gives ±Infinity and identical points give NaN, with no exception
    ''' thrown.
    ''' </summary>
    Public Function SlopeOfLine2D(ByVal LinePt1 As pt2D, ByVal LinePt2 As pt2D) As Double
        'RETURN THE SLOPE OF A LINE (RUN DISTANCE / RISE DISTANCE)   TAN(Theta)
        SlopeOfLine2D = ((LinePt2.Y - LinePt1.Y) / (LinePt2.X - LinePt1.X))
    End Function


    Public Function SlopeOfLine2D(ByVal LinePt1 As pt3D, ByVal LinePt2 As pt3D) As Double
        'RETURN THE SLOPE OF A LINE (RUN DISTANCE / RISE DISTANCE)   TAN(Theta)
        SlopeOfLine2D = ((LinePt2.Y - LinePt1.Y) / (LinePt2.X - LinePt1.X))
    End Function

    Public Function SlopeOfLine2D(ByVal LinePt1 As pt2D, ByVal LinePt2 As pt3D) As Double
        'RETURN THE SLOPE OF A LINE (RUN DISTANCE / RISE DISTANCE)   TAN(Theta)
        SlopeOfLine2D = ((LinePt2.Y - LinePt1.Y) / (LinePt2.X - LinePt1.X))
    End Function
    Public Function SlopeOfLine2D(ByVal LinePt1 As pt3D, ByVal LinePt2 As pt2D) As Double
        'RETURN THE SLOPE OF A LINE (RUN DISTANCE / RISE DISTANCE)   TAN(Theta)
        SlopeOfLine2D = ((LinePt2.Y - LinePt1.Y) / (LinePt2.X - LinePt1.X))
    End Function

    Public Function AreaTriangle(ByVal Base As Double, ByVal Height As Double) As Double
        'RETURN THE AREA OF A TRIANGLE
        AreaTriangle = (Base * 0.5 * Height)
    End Function

    Public Function AreaRectangle(ByVal Base As Double, ByVal Height As Double) As Double
        'RETURN THE AREA OF A RECTANGLE
        AreaRectangle = Base * Height
    End Function

    Public Function AreaTrapezoid(ByVal Base1 As Double, ByVal Base2 As Double, ByVal Height As Double) As Double
        'RETURN THE AREA OF A TRAPEZOID
        AreaTrapezoid = (0.5 * (Base1 + Base2) * Height)
    End Function

    Public Function AreaPolygon3D(ByVal points() As pt3D) As Double
        'RETURN THE AREA OF A THREE-DIMENSIONAL POLYGON
        Dim s As Double
        Dim u As pt3D
        Dim ax As Double
        Dim ay As Double
        Dim az As Double
        Dim coord As Integer
        Dim An As Double
        Dim X As Integer
        Dim intLbound As Integer
        Dim intUbound As Integer

        'NORMAL FROM THE FIRST TWO EDGES
        u = VectorCrossProduct3D(VectorSubract3D(points(intLbound), points(intLbound + 1)), VectorSubract3D(points(intLbound + 1), points(intLbound + 2)))
        ax = Math.Abs(u.X)
        ay = Math.Abs(u.Y)
        az = Math.Abs(u.Z)

        Select Case True
            Case ax > ay And ax > az
                coord = 1
            Case ay > az
                coord = 2
            Case Else
                coord = 3
        End Select

        An = Math.Sqrt(ax ^ 2 + ay ^ 2 + az ^ 2)
        s = 0.0
        intLbound = LBound(points)
        intUbound = UBound(points) - 1
        For X = intLbound To intUbound
            Select Case coord
                Case 1
                    s += ((points((X + 1)).Y - points(X).Y) * (points((X + 1)).Z + points(X).Z)) / 2
                Case 2
                    s += ((points((X + 1)).X - points(X).X) * (points((X + 1)).Z + points(X).Z)) / 2
                Case Else
                    s += ((points((X + 1)).X - points(X).X) * (points((X + 1)).Y + points(X).Y)) / 2
            End Select
        Next

        Select Case coord
            Case 1
                s = s * (An / ax)
            Case 2
                s = s * (An / ay)
            Case Else
                s = s * (An / az)
        End Select

        AreaPolygon3D = s

    End Function

    ''' <summary>
    ''' Returns LowToHigh when points(0) is no farther from the range's low corner than from its
    ''' high corner, so ties count as LowToHigh. (0,0),(5,5) gives LowToHigh, and the reverse gives
    ''' HighToLow.
    ''' </summary>
    Public Function LineStringOrientation2D(ByVal points() As pt2D) As LineOrientation
        'CALCULATE THE 2D LINE ORIENTATION FACTOR OF A GIVEN LINE STRING
        Dim Range_Hi As pt2D
        Dim Range_Lo As pt2D
        Dim dblHiDiff As Double
        Dim dblLoDiff As Double

        'GET POLYGON RANGE
        RangeLineString2D(points, Range_Hi, Range_Lo)

        'CALCULATE HI POINT AND LO POINT RELATIVE TO RANGE
        dblLoDiff = DistanceBetweenPoints2D(points(0), Range_Lo)
        dblHiDiff = DistanceBetweenPoints2D(points(0), Range_Hi)

        'IF LOW POINT IS CLOSEST TO PTS(0) THEN RETURN LOW-HIGH
        'OTHERWISE RETURN HIGH-LOW
        If dblLoDiff <= dblHiDiff Then
            LineStringOrientation2D = LineOrientation.LowToHigh
        Else
            LineStringOrientation2D = LineOrientation.HighToLow
        End If
    End Function

    Public Function LineStringOrientation2D(ByVal points() As pt3D) As LineOrientation
        'CALCULATE THE 2D LINE ORIENTATION FACTOR OF A GIVEN LINE STRING
        Dim Range_Hi As pt3D
        Dim Range_Lo As pt3D
        Dim dblHiDiff As Double
        Dim dblLoDiff As Double

        'GET POLYGON RANGE
        RangeLineString2D(points, Range_Hi, Range_Lo)

        'CALCULATE HI POINT AND LO POINT RELATIVE TO RANGE
        dblLoDiff = DistanceBetweenPoints2D(points(0), Range_Lo)
        dblHiDiff = DistanceBetweenPoints2D(points(0), Range_Hi)

        'IF LOW POINT IS CLOSEST TO PTS(0) THEN RETURN LOW-HIGH
        'OTHERWISE RETURN HIGH-LOW
        If dblLoDiff <= dblHiDiff Then
            LineStringOrientation2D = LineOrientation.LowToHigh
        Else
            LineStringOrientation2D = LineOrientation.HighToLow
        End If
    End Function

    ''' <summary>
    ''' The range includes Z, but the distances are plan distances, so Z never affects the result.
    ''' </summary>
    Public Function LineStringOrientation3D(ByVal points() As pt3D) As LineOrientation
        'CALCULATE THE 3D LINE ORIENTATION FACTOR OF A GIVEN LINE STRING
        Dim Range_Hi As pt3D
        Dim Range_Lo As pt3D
        Dim dblHiDiff As Double
        Dim dblLoDiff As Double

        'GET POLYGON RANGE
        RangeLineString3D(points, Range_Hi, Range_Lo)

        'CALCULATE HI POINT AND LO POINT RELATIVE TO RANGE
        dblLoDiff = DistanceBetweenPoints2D(points(0), Range_Lo)
        dblHiDiff = DistanceBetweenPoints2D(points(0), Range_Hi)

        'IF LOW POINT IS CLOSEST TO PTS(0) THEN RETURN LOW-HIGH
        'OTHERWISE RETURN HIGH-LOW
        If dblLoDiff <= dblHiDiff Then
            LineStringOrientation3D = LineOrientation.LowToHigh
        Else
            LineStringOrientation3D = LineOrientation.HighToLow
        End If
    End Function

    Public Function LineOrientation2D(ByVal ptStart As pt2D, ByVal ptEnd As pt2D) As LineOrientation
        'CALCULATE THE LINE ORIENTATION FACTOR OF A GIVEN LINE
        Dim Range_Hi As pt2D
        Dim Range_Lo As pt2D
        Dim dblHiDiff As Double
        Dim dblLoDiff As Double

        'GET POLYGON RANGE
        RangeLine2D(ptStart, ptEnd, Range_Hi, Range_Lo)

        'CALCULATE HI POINT AND LO POINT RELATIVE TO RANGE
        dblLoDiff = DistanceBetweenPoints2D(ptStart, Range_Lo)
        dblHiDiff = DistanceBetweenPoints2D(ptStart, Range_Hi)

        'IF LOW POINT IS CLOSEST TO PTS(0) THEN RETURN LOW-HIGH
        'OTHERWISE RETURN HIGH-LOW
        If dblLoDiff <= dblHiDiff Then
            LineOrientation2D = LineOrientation.LowToHigh
        Else
            LineOrientation2D = LineOrientation.HighToLow
        End If
    End Function

    Public Function LineOrientation2D(ByVal ptStart As pt3D, ByVal ptEnd As pt3D) As LineOrientation
        'CALCULATE THE 2D LINE ORIENTATION FACTOR OF A GIVEN LINE
        Dim Range_Hi As pt3D
        Dim Range_Lo As pt3D
        Dim dblHiDiff As Double
        Dim dblLoDiff As Double

        'GET POLYGON RANGE
        RangeLine2D(ptStart, ptEnd, Range_Hi, Range_Lo)

        'CALCULATE HI POINT AND LO POINT RELATIVE TO RANGE
        dblLoDiff = DistanceBetweenPoints2D(ptStart, Range_Lo)
        dblHiDiff = DistanceBetweenPoints2D(ptStart, Range_Hi)

        'IF LOW POINT IS CLOSEST TO PTS(0) THEN RETURN LOW-HIGH
        'OTHERWISE RETURN HIGH-LOW
        If dblLoDiff <= dblHiDiff Then
            LineOrientation2D = LineOrientation.LowToHigh
        Else
            LineOrientation2D = LineOrientation.HighToLow
        End If
    End Function

    ''' <summary>
    ''' Z is in the range but the distances are plan distances, so only X and Y decide.
    ''' </summary>
    Public Function LineOrientation3D(ByVal ptStart As pt3D, ByVal ptEnd As pt3D) As LineOrientation
        'CALCULATE THE 3D LINE ORIENTATION FACTOR OF A GIVEN LINE
        Dim Range_Hi As pt3D
        Dim Range_Lo As pt3D
        Dim dblHiDiff As Double
        Dim dblLoDiff As Double

        'GET POLYGON RANGE
        RangeLine3D(ptStart, ptEnd, Range_Hi, Range_Lo)

        'CALCULATE HI POINT AND LO POINT RELATIVE TO RANGE
        dblLoDiff = DistanceBetweenPoints2D(ptStart, Range_Lo)
        dblHiDiff = DistanceBetweenPoints2D(ptStart, Range_Hi)

        'IF LOW POINT IS CLOSEST TO PTS(0) THEN RETURN LOW-HIGH
        'OTHERWISE RETURN HIGH-LOW
        If dblLoDiff <= dblHiDiff Then
            LineOrientation3D = LineOrientation.LowToHigh
        Else
            LineOrientation3D = LineOrientation.HighToLow
        End If
    End Function

    Public Sub RangeLineString2D(ByVal points() As pt2D, ByRef ptHi As pt2D, ByRef ptLo As pt2D)
        'RETURN RANGE OF POLYGON
        RangePolygon2D(points, ptHi, ptLo)
    End Sub

    Public Sub RangeLineString2D(ByVal points() As pt3D, ByRef ptHi As pt3D, ByRef ptLo As pt3D)
        'RETURN RANGE OF POLYGON
        RangePolygon2D(points, ptHi, ptLo)
    End Sub

    Public Sub RangeLineString3D(ByVal points() As pt3D, ByRef ptHi As pt3D, ByRef ptLo As pt3D)
        'RETURN RANGE OF POLYGON
        RangePolygon3D(points, ptHi, ptLo)
    End Sub


    Public Sub RangeLine2D(ByVal ptStart As pt2D, ByVal ptEnd As pt2D, ByRef ptHi As pt2D, ByRef ptLo As pt2D)
        'RETURN RANGE OF POLYGON
        ptLo.X = Math.Min(ptStart.X, ptEnd.X)
        ptLo.Y = Math.Min(ptStart.Y, ptEnd.Y)
        ptHi.X = Math.Max(ptStart.X, ptEnd.X)
        ptHi.Y = Math.Max(ptStart.Y, ptEnd.Y)
    End Sub

    ''' <summary>
    ''' The Z of ptHi and ptLo is not touched and keeps whatever the caller passed.
    ''' </summary>
    Public Sub RangeLine2D(ByVal ptStart As pt3D, ByVal ptEnd As pt3D, ByRef ptHi As pt3D, ByRef ptLo As pt3D)
        'RETURN RANGE OF POLYGON
        ptLo.X = Math.Min(ptStart.X, ptEnd.X)
        ptLo.Y = Math.Min(ptStart.Y, ptEnd.Y)
        ptHi.X = Math.Max(ptStart.X, ptEnd.X)
        ptHi.Y = Math.Max(ptStart.Y, ptEnd.Y)
    End Sub

    Public Sub RangeLine3D(ByVal ptStart As pt3D, ByVal ptEnd As pt3D, ByRef ptHi As pt3D, ByRef ptLo As pt3D)
        'RETURN RANGE OF POLYGON
        ptLo.X = Math.Min(ptStart.X, ptEnd.X)
        ptLo.Y = Math.Min(ptStart.Y, ptEnd.Y)
        ptLo.Z = Math.Min(ptStart.Z, ptEnd.Z)
        ptHi.X = Math.Max(ptStart.X, ptEnd.X)
        ptHi.Y = Math.Max(ptStart.Y, ptEnd.Y)
        ptHi.Z = Math.Max(ptStart.Z, ptEnd.Z)
    End Sub

    ''' <summary>
    ''' Seeded from the first point, so no sentinel start values are needed. An empty array throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Sub RangePolygon2D(ByVal points() As pt2D, ByRef ptHi As pt2D, ByRef ptLo As pt2D)
        'RETURN RANGE OF POLYGON
        Dim X, intLbound, intUbound As Integer
        intLbound = LBound(points)
        intUbound = UBound(points)
        ptHi = points(intLbound)
        ptLo = points(intLbound)
        intLbound += 1
        For X = intLbound To intUbound
            ptLo.X = Math.Min(points(X).X, ptLo.X)
            ptLo.Y = Math.Min(points(X).Y, ptLo.Y)
            ptHi.X = Math.Max(points(X).X, ptHi.X)
            ptHi.Y = Math.Max(points(X).Y, ptHi.Y)
        Next

    End Sub

    ''' <summary>
    ''' Only X and Y are scanned, so the Z of both outputs is the first point's Z.
    ''' </summary>
    Public Sub RangePolygon2D(ByVal points() As pt3D, ByRef ptHi As pt3D, ByRef ptLo As pt3D)
        'RETURN RANGE OF POLYGON
        Dim X, intLbound, intUbound As Integer
        intLbound = LBound(points)
        intUbound = UBound(points)
        ptHi = points(intLbound)
        ptLo = points(intLbound)
        intLbound += 1
        For X = intLbound To intUbound
            ptLo.X = Math.Min(points(X).X, ptLo.X)
            ptLo.Y = Math.Min(points(X).Y, ptLo.Y)
            ptHi.X = Math.Max(points(X).X, ptHi.X)
            ptHi.Y = Math.Max(points(X).Y, ptHi.Y)
        Next
    End Sub

    Public Sub RangePolygon3D(ByVal points() As pt3D, ByRef ptHi As pt3D, ByRef ptLo As pt3D)
        'RETURN RANGE OF POLYGON
        Dim X, intLbound, intUbound As Integer
        intLbound = LBound(points)
        intUbound = UBound(points)
        ptHi = points(intLbound)
        ptLo = points(intLbound)
        intLbound += 1
        For X = intLbound To intUbound
            ptLo.X = Math.Min(points(X).X, ptLo.X)
            ptLo.Y = Math.Min(points(X).Y, ptLo.Y)
            ptLo.Z = Math.Min(points(X).Z, ptLo.Z)
            ptHi.X = Math.Max(points(X).X, ptHi.X)
            ptHi.Y = Math.Max(points(X).Y, ptHi.Y)
            ptHi.Z = Math.Max(points(X).Z, ptHi.Z)
        Next
    End Sub

    Public Function CentroidPolygon2D(ByVal points() As pt2D) As pt2D
        'RETURN THE CENTROID OF A POLYGON
        Dim Factor, AreaDouble As Double
        Dim X, intLbound, intUbound As Integer

        Dim ptCentroid As pt2D
        ptCentroid.X = 0
        ptCentroid.Y = 0
        '
        intLbound = LBound(points)
        intUbound = UBound(points)
        '
        If Not (FloatEqual(points(intLbound).X, points(intUbound).X) And FloatEqual(points(intLbound).Y, points(intUbound).Y)) Then
            'NOT A CLOSED POLYGON
            intUbound += 1
            ' points is a ByVal array, so ReDim Preserve makes a new array for this local variable
            ' only. The caller's array is not extended.
            ReDim Preserve points(intUbound)
            With points(intUbound)
                .X = points(intLbound).X
                .Y = points(intLbound).Y
            End With
        End If
        'START CACULATING THE CENTROID
        intUbound -= 1
        For X = intLbound To intUbound
            Factor = points(X).X * points(X + 1).Y - points(X + 1).X * points(X).Y
            ptCentroid.X += (points(X).X + points(X + 1).X) * Factor
            ptCentroid.Y += (points(X).Y + points(X + 1).Y) * Factor
        Next X
        'GET THE NEW AREA (AreaPolygon2D's sign is the opposite of the sum of the Factors)
        AreaDouble = AreaPolygon2D(points)
        ptCentroid.X = ptCentroid.X / 6 / -AreaDouble
        ptCentroid.Y = ptCentroid.Y / 6 / -AreaDouble
        CentroidPolygon2D = ptCentroid
    End Function

    Public Function CentroidPolygon2D(ByVal points() As pt3D) As pt3D
        'RETURN THE CENTROID OF A POLYGON
        Dim Factor, AreaDouble As Double
        Dim X, intLbound, intUbound As Integer
        '
        Dim ptCentroid As pt3D
        ptCentroid.X = 0
        ptCentroid.Y = 0
        '
        intLbound = LBound(points)
        intUbound = UBound(points)
        '
        If Not (FloatEqual(points(intLbound).X, points(intUbound).X) And FloatEqual(points(intLbound).Y, points(intUbound).Y)) Then
            'NOT A CLOSED POLYGON
            intUbound += 1
            ReDim Preserve points(intUbound)
            With points(intUbound)
                .X = points(intLbound).X
                .Y = points(intLbound).Y
            End With
        End If
        'START CACULATING THE CENTROID
        intUbound -= 1
        For X = intLbound To intUbound
            Factor = points(X).X * points(X + 1).Y - points(X + 1).X * points(X).Y
            ptCentroid.X += (points(X).X + points(X + 1).X) * Factor
            ptCentroid.Y += (points(X).Y + points(X + 1).Y) * Factor
        Next X
        'GET THE NEW AREA (AreaPolygon2D's sign is the opposite of the sum of the Factors)
        AreaDouble = AreaPolygon2D(points)
        ptCentroid.X = ptCentroid.X / 6 / -AreaDouble
        ptCentroid.Y = ptCentroid.Y / 6 / -AreaDouble
        ptCentroid.Z = 0
        CentroidPolygon2D = ptCentroid
    End Function

    Public Function AreaPolygon2D(ByVal points() As pt3D) As Double
        'RETURN THE AREA OF A TWO-DIMENSIONAL POLYGON
        Dim s As Double = 0.0
        Dim intUbound, X, intLbound As Integer

        intLbound = LBound(points)
        intUbound = UBound(points) - 1

        For X = intLbound To intUbound
            s += ((points((X + 1)).X - points(X).X) * (points(X + 1).Y + points(X).Y)) / 2
        Next
        AreaPolygon2D = s
    End Function

    Public Function AreaPolygon2D(ByVal points() As pt2D) As Double
        'RETURN THE AREA OF A TWO-DIMENSIONAL POLYGON
        Dim s As Double = 0.0
        Dim intLbound, intUbound, X As Integer

        intLbound = LBound(points)
        intUbound = UBound(points) - 1

        For X = intLbound To intUbound
            s += ((points((X + 1)).X - points(X).X) * (points(X + 1).Y + points(X).Y)) / 2
        Next

        AreaPolygon2D = s
    End Function

    Public Function IsPointArrayClosed(ByRef points() As pt2D, Optional ByVal CloseIt As Boolean = False) As Boolean
        'CHECK IF A PTARRAY IS CLOSED; IF NOT THEN CLOSE IT BY ADDING THE PT(0) AS THE LAST POINT OF THE PTARRAY
        Dim intLbound As Integer = LBound(points)
        Dim intUbound As Integer = UBound(points)
        IsPointArrayClosed = (FloatEqual(points(intLbound).X, points(intUbound).X) And FloatEqual(points(intLbound).Y, points(intUbound).Y))
        ' points is ByRef, so with CloseIt the caller's array gains a copy of the first point. The
        ' return value reports the state before closing, so it is False even after the array was
        ' closed here. Closed means first and last agree within ZERO on both X and Y.
        If CloseIt And Not IsPointArrayClosed Then
            ReDim Preserve points(intUbound + 1)
            With points(intUbound + 1)
                .X = points(intLbound).X
                .Y = points(intLbound).Y
            End With
        End If
    End Function

    ''' <summary>
    ''' The unclosed square (0,0),(1,0),(1,1),(0,1) gives 3 from the loop plus 1 for the closing
    ''' edge, 4 in all.
    ''' </summary>
    Public Function PerimeterPolygon(ByVal points() As pt2D) As Double
        'RETURN THE PERIMETER OF A POLYGON (ACCOUNT FOR AN UNCLOSED PTARRAY)
        Dim X As Integer
        Dim intLbound As Integer = LBound(points)
        Dim intUbound As Integer = UBound(points) - 1

        Dim dblReturn As Double = 0.0
        For X = intLbound To intUbound
            dblReturn += DistanceBetweenPoints2D(points(X), points(X + 1))
        Next

        'ACCOUNT FOR NON-CLOSED POLYGON
        If Not IsPointArrayClosed(points, False) Then
            dblReturn += DistanceBetweenPoints2D(points(intUbound + 1), points(intLbound))
        End If

        PerimeterPolygon = dblReturn

    End Function

    Public Function PerimeterPolygon(ByVal Sides() As Double) As Double
        'RETURN THE PERIMETER OF A POLYGON
        Dim X As Integer
        Dim intLbound As Integer = LBound(Sides)
        Dim intUbound As Integer = UBound(Sides)

        Dim dblReturn As Double = 0.0
        For X = intLbound To intUbound
            dblReturn += Sides(X)
        Next

        PerimeterPolygon = dblReturn

    End Function

    Public Function VolumeSolid(ByVal Length As Double, ByVal Width As Double, ByVal Height As Double) As Double
        'RETURN THE VOLUME OF A SOLID
        VolumeSolid = (Length * Width * Height)
    End Function

    Public Function AreaCircle(ByVal Radius As Double) As Double
        'RETURN THE AREA OF A CIRCLE
        AreaCircle = (PIx1 * (Radius ^ 2))
    End Function

    Public Function CircumferenceCircle(ByVal Radius As Double) As Double
        'RETURN THE CIRCUMFERENCE OF A CIRCLE
        CircumferenceCircle = 2 * PIx1 * Radius
    End Function

    Public Function AreaSphere(ByVal Radius As Double) As Double
        'RETURN THE AREA OF A SPHERE
        AreaSphere = (4 * PIx1 * (Radius ^ 2))

    End Function

    Public Function VolumeSphere(ByVal Radius As Double) As Double
        'RETURN THE VOLUME OF A SPHERE
        VolumeSphere = FourThirds * PIx1 * (Radius ^ 3)

    End Function

    Public Function VolumeRightCircleCone(ByVal Radius As Double, ByVal Height As Double) As Double
        'RETURN THE VOLUME OF A RIGHT CIRCLE CONE
        'VR2H/3
        VolumeRightCircleCone = OneThird * PIx1 * (Radius ^ 2) * Height

    End Function

    ''' <summary>
    ''' Base is the base area, not a radius: area 6 and height 3 give about 6.
    ''' </summary>
    Public Function VolumeCone(ByVal Base As Double, ByVal Height As Double) As Double
        'RETURN THE VOLUME OF A CONE
        VolumeCone = (OneThird * Base * Height)
    End Function

    ''' <summary>
    ''' Base is the base area, not a radius.
    ''' </summary>
    Public Function volumeCylinder(ByVal Base As Double, ByVal Height As Double) As Double
        'RETURN THE VOLUME OF A CYLINDER
        volumeCylinder = (Base * Height)
    End Function

    Public Function Cot(ByVal radians As Double) As Double
        'RETURN THE COTANGENT OF AN ANGLE IN RADIANS
        Cot = 1 / (Math.Tan(radians))
    End Function

    Public Function Sec(ByVal radians As Double) As Double
        'RETURN THE SECANT OF AN ANGLE IN RADIANS
        Sec = 1 / (Math.Cos(radians))

    End Function

    Public Function Csc(ByVal radians As Double) As Double
        'RETURN THE COSECANT OF AN ANGLE IN RADIANS
        Csc = 1 / (Math.Sin(radians))

    End Function

    ''' <summary>
    ''' Atan(1/Value) lies between -π/2 and π/2, so negative inputs return negative angles. An input
    ''' of 0 becomes +Infinity and returns π/2.
    ''' </summary>
    Public Function ACot(ByVal Value As Double) As Double
        'RETURN THE ARCCOTANGENT IN RADIANS
        ACot = Math.Atan((1 / Value))
    End Function

    ''' <summary>
    ''' For |Value| &lt; 1 the square root is of a negative number and the result is NaN.
    ''' </summary>
    Public Function ASec(ByVal Value As Double) As Double
        'RETURN THE ARCSECANT IN RADIANS
        ASec = If((Math.Abs(Value) <> 1), (PId2 - Math.Atan(1 / Value / (Math.Sqrt(1 - 1 / (Value * Value))))), PId2 * (1 - Math.Sign(Value)))
    End Function

    ''' <summary>
    ''' For |Value| &lt; 1 the square root is of a negative number and the result is NaN.
    ''' </summary>
    Public Function ACsc(ByVal Value As Double) As Double
        'RETURN THE ARCCOSECANT IN RADIANS
        ACsc = If((Math.Abs(Value) <> 1), (Math.Atan(1 / Value / (Math.Sqrt(1 - 1 / (Value * Value))))), PId2 * Math.Sign(Value))
    End Function

    Public Function ASinH(ByVal Value As Double) As Double
        'RETURN THE HYPERBOLIC ARCSINE
        ASinH = Math.Log((Value + Math.Sqrt(Value * Value + 1)))

    End Function

    ''' <summary>
    ''' Values below 1 give NaN.
    ''' </summary>
    Public Function ACosH(ByVal Value As Double) As Double
        'RETURN THE HYPERBOLIC ARCCOSINE
        ACosH = Math.Log(Value + Math.Sqrt(Value * Value - 1))
    End Function

    ''' <summary>
    ''' For |Value| &gt; 1 the log argument is negative and the result is NaN.
    ''' </summary>
    Public Function ATanH(ByVal Value As Double) As Double
        'RETURN THE HYPERBOLIC ARCTANGENT
        ATanH = Math.Log((1 / Value + 1) / (1 / Value - 1)) / 2
    End Function

    ''' <summary>
    ''' Between -1 and 1 the ratio is negative and the result is NaN, while 1 gives Infinity.
    ''' </summary>
    Public Function ACotH(ByVal Value As Double) As Double
        'RETURN THE HYPERBOLIC ARCCOTANGENT
        ACotH = Math.Log((Value + 1) / (Value - 1)) / 2

    End Function

    ''' <summary>
    ''' Defined for 0 &lt; Value &lt;= 1. Above 1 the square root is of a negative number and gives
    ''' NaN.
    ''' </summary>
    Public Function ASecH(ByVal Value As Double) As Double
        'RETURN THE HYPERBOLIC ARCSECANT
        ASecH = Math.Log((Math.Sqrt((1 - Value * Value)) + 1) / Value)

    End Function

    Public Function ACscH(ByVal Value As Double) As Double
        'RETURN THE HYPERBOLIC ARCCOSECANT
        ACscH = Math.Log((Math.Sign(Value) * Math.Sqrt((1 + Value * Value)) + 1) / Value)

    End Function

    ''' <summary>
    ''' Math.Exp overflows to Infinity beyond about 709, which makes the ratio Infinity/Infinity,
    ''' NaN. An input of 0 gives 2/0, Infinity.
    ''' </summary>
    Public Function CotH(ByVal Value As Double) As Double
        'RETURN THE HYPERBOLIC COTANGENT
        Dim Ex As Double = Math.Exp(Value)
        CotH = (Ex + 1 / Ex) / (Ex - 1 / Ex)

    End Function

    Public Function SecH(ByVal Value As Double) As Double
        'RETURN THE HYPERBOLIC SECANT
        Dim Ex As Double = Math.Exp(Value)
        SecH = 2 / (Ex + 1 / Ex)
    End Function

    ''' <summary>
    ''' An input of 0 gives 2/0, Infinity.
    ''' </summary>
    Public Function CscH(ByVal Value As Double) As Double
        'RETURN THE HYPERBOLIC COSECANT
        Dim Ex As Double = Math.Exp(Value)
        CscH = 2 / (Ex - 1 / Ex)
    End Function

    ''' <summary>
    ''' Returns the angle at pt2 between pt1 and pt3 by the law of cosines, in radians from 0 to π.
    ''' pt1 (1,0), pt2 (0,0), pt3 (0,1) gives π/2.
    ''' </summary>
    Public Function GetAngle2D(ByVal pt1 As pt2D, ByVal pt2 As pt2D, ByVal pt3 As pt2D) As Double
        'RETURN THE ANGLE BETWEEN TWO POINTS ON A CIRCLE
        Try
            Dim sideA As Double = Math.Sqrt((((pt2.X - pt3.X) ^ 2) + ((pt2.Y - pt3.Y) ^ 2)))
            Dim sideB As Double = Math.Sqrt((((pt1.X - pt3.X) ^ 2) + ((pt1.Y - pt3.Y) ^ 2)))
            Dim sideC As Double = Math.Sqrt((((pt1.X - pt2.X) ^ 2) + ((pt1.Y - pt2.Y) ^ 2)))
            ' Double division and Math.Acos do not throw. A zero-length side, or a cosine pushed
            ' past ±1 by rounding on collinear points, gives NaN.
            GetAngle2D = Math.Acos((((sideB ^ 2) - (sideA ^ 2) - (sideC ^ 2)) / (-2 * sideA * sideC)))
        Catch ex As Exception
            GetAngle2D = 0
        End Try
    End Function

    Public Function GetAngle3D(ByVal pt1 As pt3D, ByVal pt2 As pt3D, ByVal pt3 As pt3D) As Double
        'RETURN THE ANGLE BETWEEN TWO POINTS ON A CIRCLE
        Try
            Dim sideA As Double = Math.Sqrt((((pt2.X - pt3.X) ^ 2) + ((pt2.Y - pt3.Y) ^ 2) + ((pt2.Z - pt3.Z) ^ 2)))
            Dim sideB As Double = Math.Sqrt((((pt1.X - pt3.X) ^ 2) + ((pt1.Y - pt3.Y) ^ 2) + ((pt1.Z - pt3.Z) ^ 2)))
            Dim sideC As Double = Math.Sqrt((((pt1.X - pt2.X) ^ 2) + ((pt1.Y - pt2.Y) ^ 2) + ((pt1.Z - pt2.Z) ^ 2)))
            ' As in GetAngle2D, a zero-length side or a cosine past ±1 gives NaN.
            GetAngle3D = Math.Acos((((sideB ^ 2) - (sideA ^ 2) - (sideC ^ 2)) / (-2 * sideA * sideC)))
        Catch ex As Exception
            GetAngle3D = 0
        End Try
    End Function

    ''' <summary>
    ''' Sign of PointSideTest with a ZERO dead band. Line (0,0) to (1,0) with point (0,1) gives 1,
    ''' so Left. The band applies to the cross product, which grows with segment length, not to a
    ''' distance.
    ''' </summary>
    Public Function WhatSideIsPointOn(ByVal linePt1 As pt2D, ByVal linePt2 As pt2D, ByVal ptTest As pt2D) As LineSide
        'RETURN THE SIDE THAT A POINT LIES ON
        Dim PointTest As Double = PointSideTest(linePt1, linePt2, ptTest)
        Select Case True
            Case IsZero(PointTest, ZERO)
                WhatSideIsPointOn = LineSide.OnLine
            Case PointTest > 0
                WhatSideIsPointOn = LineSide.Left
            Case Else
                WhatSideIsPointOn = LineSide.Right
        End Select
    End Function

    Public Function WhatSideIsPointOn(ByVal linePt1 As pt3D, ByVal linePt2 As pt3D, ByVal ptTest As pt3D) As LineSide
        'RETURN THE SIDE THAT A POINT LIES ON
        Dim PointTest As Double = PointSideTest(linePt1, linePt2, ptTest)
        Select Case True
            Case IsZero(PointTest, ZERO)
                WhatSideIsPointOn = LineSide.OnLine
            Case PointTest > 0
                WhatSideIsPointOn = LineSide.Left
            Case Else
                WhatSideIsPointOn = LineSide.Right
        End Select
    End Function

    Public Function IsPointLeftOfLine(ByVal linePt1 As pt2D, ByVal linePt2 As pt2D, ByVal ptTest As pt2D) As Boolean
        'TEST IF POINT IS LEFT OF LINE
        IsPointLeftOfLine = (PointSideTest(linePt1, linePt2, ptTest) > 0)
    End Function

    Public Function IsPointRightOfLine(ByVal linePt1 As pt2D, ByVal linePt2 As pt2D, ByVal ptTest As pt2D) As Boolean
        'TEST IF POINT IS RIGHT OF LINE
        IsPointRightOfLine = (PointSideTest(linePt1, linePt2, ptTest) < 0)
    End Function

    ''' <summary>
    ''' Exact zero test with no tolerance, unlike WhatSideIsPointOn. The line is infinite, not
    ''' bounded by its end points.
    ''' </summary>
    Public Function IsPointOnLine(ByVal linePt1 As pt2D, ByVal linePt2 As pt2D, ByVal ptTest As pt2D) As Boolean
        'TEST IF POINT IS ON LINE
        IsPointOnLine = (PointSideTest(linePt1, linePt2, ptTest) = 0)
    End Function

    ''' <summary>
    ''' Z component of (linePt2 - linePt1) × (ptTest - linePt1). It is positive when ptTest lies
    ''' counterclockwise of the direction, with Y up, and its magnitude is twice the triangle's
    ''' area.
    ''' </summary>
    Private Function PointSideTest(ByVal linePt1 As pt2D, ByVal linePt2 As pt2D, ByVal ptTest As pt2D) As Double
        Dim ValueLeft As Double = (linePt2.X - linePt1.X) * (ptTest.Y - linePt1.Y)
        Dim ValueRight As Double = (ptTest.X - linePt1.X) * (linePt2.Y - linePt1.Y)
        PointSideTest = ValueLeft - ValueRight
    End Function

    ''' <summary>
    ''' Z is ignored.
    ''' </summary>
    Private Function PointSideTest(ByVal linePt1 As pt3D, ByVal linePt2 As pt3D, ByVal ptTest As pt3D) As Double
        Dim ValueLeft As Double = (linePt2.X - linePt1.X) * (ptTest.Y - linePt1.Y)
        Dim ValueRight As Double = (ptTest.X - linePt1.X) * (linePt2.Y - linePt1.Y)
        PointSideTest = ValueLeft - ValueRight
    End Function

    ''' <summary>
    ''' Uses the non-zero winding rule, so a region that a self-overlapping outline wraps twice
    ''' still counts as inside. Only edges between consecutive entries are walked. The ring must
    ''' repeat its first point at the end, or the closing edge is not tested.
    ''' </summary>
    Public Function IsPointInPolygon2D(ByVal ptPoly() As pt2D, ByVal ptTest As pt2D) As Boolean
        'TEST IF POINT IS INSIDE A POLYGON BY CALCULATING WINDING NUMBER
        Dim X As Integer
        Dim intLbound As Integer = LBound(ptPoly)
        Dim intUbound As Integer = UBound(ptPoly)
        Dim intWinding As Integer = 0

        If (intUbound - intLbound + 1) < 3 Then
            'MUST HAVE A RANGE OF 3 OR MORE FOR VALID POLYGON
            IsPointInPolygon2D = False
            Exit Function
        End If

        intUbound -= 1
        For X = intLbound To intUbound
            ' Upward edges include their lower end and exclude their upper end, and downward edges
            ' do the reverse, so a vertex lying on the test ray is counted once.
            If ptPoly(X).Y <= ptTest.Y Then            'START Y <= P.Y
                If ptPoly(X + 1).Y > ptTest.Y Then     'AN UPWARD CROSSING
                    If IsPointLeftOfLine(ptPoly(X), ptPoly(X + 1), ptTest) Then 'P LEFT OF  EDGE
                        intWinding += 1                'HAVE A VALID UP INTERSECT
                    End If
                End If
            Else                                       'START Y > P.Y (NO TEST NEEDED)
                If ptPoly(X + 1).Y <= ptTest.Y Then    'A DOWNWARD CROSSING
                    If IsPointRightOfLine(ptPoly(X), ptPoly(X + 1), ptTest) Then 'P RIGHT OF  EDGE
                        intWinding -= 1                'HAVE A VALID DOWN INTERSECT
                    End If
                End If
            End If
        Next
        'IF ZERO THEN POINT IS OUTSIDE 
        IsPointInPolygon2D = Not intWinding = 0
    End Function

    ''' <summary>
    ''' Same test on the XY projection, with Z ignored.
    ''' </summary>
    Public Function IsPointInPolygon2D(ByVal ptPoly() As pt3D, ByVal ptTest As pt3D) As Boolean
        'TEST IF POINT IS INSIDE A POLYGON BY CALCULATING WINDING NUMBER
        Dim X As Integer
        Dim intLbound As Integer = LBound(ptPoly)
        Dim intUbound As Integer = UBound(ptPoly)
        Dim intWinding As Integer = 0

        If (intUbound - intLbound + 1) < 3 Then
            'MUST HAVE A RANGE OF 3 OR MORE FOR VALID POLYGON
            IsPointInPolygon2D = False
            Exit Function
        End If

        Dim ptPT0 As pt2D, ptPT1 As pt2D, ptTestXY As pt2D
        ptTestXY = ConvertPt3dToPt2d(ptTest)
        intUbound -= 1

        For X = intLbound To intUbound
            ptPT0 = ConvertPt3dToPt2d(ptPoly(X))
            ptPT1 = ConvertPt3dToPt2d(ptPoly(X + 1))
            '
            If ptPT0.Y <= ptTestXY.Y Then            'START Y <= P.Y
                If ptPoly(X + 1).Y > ptTest.Y Then     'AN UPWARD CROSSING
                    If IsPointLeftOfLine(ptPT0, ptPT1, ptTestXY) Then 'P LEFT OF  EDGE
                        intWinding += 1                'HAVE A VALID UP INTERSECT
                    End If
                End If
            Else                                       'START Y > P.Y (NO TEST NEEDED)
                If ptPT1.Y <= ptTestXY.Y Then    'A DOWNWARD CROSSING
                    If IsPointRightOfLine(ptPT0, ptPT1, ptTestXY) Then 'P RIGHT OF  EDGE
                        intWinding -= 1                'HAVE A VALID DOWN INTERSECT
                    End If
                End If
            End If
        Next

        'IF ZERO THEN POINT IS OUTSIDE 
        IsPointInPolygon2D = Not intWinding = 0
    End Function

    ''' <summary>
    ''' Unlike AzimuthBetweenPoints2D, this follows Math.Atan2: counterclockwise from +X, in -π to
    ''' π. Coincident points give 0.
    ''' </summary>
    Public Function AngleOfLine(ByVal linePt1 As pt2D, ByVal linePt2 As pt2D) As Double
        'RETURN THE ANGLE OF A LINE IN RADIANS
        AngleOfLine = Math.Atan2(linePt2.Y - linePt1.Y, linePt2.X - linePt1.X)
    End Function

    ''' <summary>
    ''' dAngle is added counterclockwise to the line's direction, and dDist is measured from
    ''' linePt1. Line (0,0) to (1,0) with π/2 and 2 gives (0,2).
    ''' </summary>
    Public Function PointAtAngleAndDistanceFromLine2D(ByVal linePt1 As pt2D, ByVal linePt2 As pt2D, ByVal dAngle As Double, ByVal dDist As Double) As pt2D
        'RETURN A POINT AT AN ANGLE FROM A LINE
        Dim Theta As Double = Math.Atan2(linePt2.Y - linePt1.Y, linePt2.X - linePt1.X) + dAngle
        Dim ptAtDistance As pt2D
        ptAtDistance.X = linePt1.X + (dDist * Math.Cos(Theta))
        ptAtDistance.Y = linePt1.Y + (dDist * Math.Sin(Theta))
        PointAtAngleAndDistanceFromLine2D = ptAtDistance
    End Function

    ''' <summary>
    ''' Intersects in plan. On success the result has Z = 0, and on failure ptIntersect is left
    ''' unchanged.
    ''' </summary>
    Public Function GetIntersectionPoint2D(ByVal Line1Pt1 As pt3D, ByVal Line1Pt2 As pt3D, ByVal Line2Pt1 As pt3D, ByVal Line2Pt2 As pt3D, ByRef ptIntersect As pt3D) As Boolean
        'CALCULATE THE INTERSECTION POINT OF TWO INFINITE LONG LINES, IF NO INTERSECT, FN RETURNS FALSE
        Dim Line1_pt1 As pt2D = ConvertPt3dToPt2d(Line1Pt1)
        Dim Line1_pt2 As pt2D = ConvertPt3dToPt2d(Line1Pt2)
        Dim Line2_pt1 As pt2D = ConvertPt3dToPt2d(Line2Pt1)
        Dim Line2_pt2 As pt2D = ConvertPt3dToPt2d(Line2Pt2)
        Dim ptNewIntersect As pt2D
        ptNewIntersect.X = 0
        ptNewIntersect.Y = 0
        GetIntersectionPoint2D = False
        If GetIntersectionPoint2D(Line1_pt1, Line1_pt2, Line2_pt1, Line2_pt2, ptNewIntersect) Then
            ptIntersect = ConvertPt2dToPt3d(ptNewIntersect, 0)
            GetIntersectionPoint2D = True
        End If
    End Function


    ''' <summary>
    ''' The lines are infinite, so the parameter a is not limited to 0..1, unlike in
    ''' SegmentsIntersect. ptIntersect is written only on success. (0,0)-(2,2) with (0,2)-(2,0)
    ''' gives Denominator = -8, Alpha = -4, a = 0.5 and the point (1,1).
    ''' </summary>
    Public Function GetIntersectionPoint2D(ByVal Line1Pt1 As pt2D, ByVal Line1Pt2 As pt2D, ByVal Line2Pt1 As pt2D, ByVal Line2Pt2 As pt2D, ByRef ptIntersect As pt2D) As Boolean
        'CALCULATE THE INTERSECTION POINT OF TWO INFINITE LONG LINES, IF NO INTERSECT, FN RETURNS FALSE
        Dim Denominator As Double
        Dim Alpha As Double
        Dim AB As Double
        GetIntersectionPoint2D = False

        ' Cross product of the two direction vectors. The ZERO test is on this product, so it
        ' depends on the line lengths as well as the angle.
        Denominator = ((Line2Pt2.Y - Line2Pt1.Y) * (Line1Pt2.X - Line1Pt1.X)) - ((Line2Pt2.X - Line2Pt1.X) * (Line1Pt2.Y - Line1Pt1.Y))

        'If lines are parallel then there's no intersection
        If IsZero(Denominator, ZERO) Then
            Exit Function
        End If

        Alpha = (Line2Pt2.X - Line2Pt1.X) * (Line1Pt1.Y - Line2Pt1.Y) - (Line2Pt2.Y - Line2Pt1.Y) * (Line1Pt1.X - Line2Pt1.X)
        AB = (Line1Pt2.X - Line1Pt1.X) * (Line1Pt1.Y - Line2Pt1.Y) - (Line1Pt2.Y - Line1Pt1.Y) * (Line1Pt1.X - Line2Pt1.X)

        'If Alpha and AB both equal 0, then the two lines are equal
        If IsZero(Alpha, ZERO) And IsZero(AB, ZERO) Then
            Exit Function
        End If

        Dim a As Double = Alpha / Denominator
        ptIntersect.X = Line1Pt1.X + a * (Line1Pt2.X - Line1Pt1.X)
        ptIntersect.Y = Line1Pt1.Y + a * (Line1Pt2.Y - Line1Pt1.Y)
        GetIntersectionPoint2D = True
    End Function


End Class
