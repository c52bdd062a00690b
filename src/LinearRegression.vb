''' <summary>
''' Fits a least-squares line of altitude against track distance around one point, and smooths a
''' stream of values with a 16-slot moving average. ComputeSlope widens an index window by one point
''' on each side per pass until the window's distance span, scaled by 1853.18, reaches 500. It then
''' writes the slope, intercept, count and bounds into the caller's RegressionResult. If either end
''' of the track is reached first, it returns with only Slope and Intercept zeroed.
''' </summary>
Friend Module LinearRegression

#Region "Functions"


    Friend Sub ComputeSlope( _
        ByVal startIndex As Integer, ByRef owner As MainWindow, ByRef result As RegressionResult)

        Dim slope, intercept, distance As Double
        Dim lower As Integer = startIndex
        Dim upper As Integer = startIndex
        Dim count As Integer
        distance = 0

        Try

            result.Slope = 0.0
            result.Intercept = 0.0F

            Dim sumX As Double = 0
            Dim sumY As Double = 0
            Dim sumXY As Double = 0
            Dim sumX2 As Double = 0

            With owner
                ' Each pass moves both ends, so the window stays centred on startIndex. With
                ' points 0.1 apart, the first pass spans 0.2 × 1853.18 ≈ 370.6 and the second
                ' spans 741.3, giving lower = startIndex − 2, upper = startIndex + 2 and count 5.
                While distance < 500
                    If lower > 0 Then
                        lower -= 1
                    Else
                        Exit Sub
                    End If

                    ' upper never passes MatchPoints.Length − 3, so the last two points are never
                    ' inside a window.
                    If upper < .MatchPoints.Length - 3 Then
                        upper += 1
                    Else
                        Exit Sub
                    End If

                    ' calculate distance in metres between current points
                    distance = (.MatchPoints(upper).Distance - .MatchPoints(lower).Distance) * _
                        1853.18

                End While

                count = upper - lower + 1
                Dim x(), xSquared(), xy(), y() As Double
                ReDim x(count), y(count), xy(count), xSquared(count)
                Dim i As Integer
                For i = 0 To count - 1
                    x(i) = (.MatchPoints(lower + i).Distance - .MatchPoints(lower).Distance) * _
                        1853.18
                    y(i) = .MatchPoints(i + lower).Altitude
                    xy(i) = x(i) * y(i)
                    xSquared(i) = x(i) ^ 2
                    sumX += x(i)
                    sumY += y(i)
                    sumXY += xy(i)
                    sumX2 += xSquared(i)
                Next

                ' This is (Σxy − n·x̄·ȳ) / (Σx² − n·x̄²). Because x starts at 0 for the window's
                ' first point, the intercept is the fitted altitude at that point.
                slope = _
                    (sumXY - count * _
                    (sumX / count) * _
                    (sumY / count)) / _
                    (sumX2 - count * _
                    (sumX / count) ^ 2)
                intercept = sumY / count - slope * (sumX / count)
                result.Slope = slope
                result.Intercept = intercept
                result.Count = count
                result.LowerIndex = lower
                result.UpperIndex = upper

            End With

        Catch ex As Exception
            RegistryHelper.ShowError(ResourceStrings.kf(1106042280), ex)
        End Try

    End Sub

#End Region

End Module

Public NotInheritable Class MovingAverageFilter

#Region "Methods"

    Public Function Smooth( _
        ByVal value As Single, _
        ByVal reset As Boolean) As Object

        Static position As Short
        Static history(15) As Double
        Dim i As Short
        Dim total As Double
        If reset = True Then
            For i = 0 To 15
                history(i) = value
            Next
            position = 1
            Return value
        Else
            history(position) = value
            position = (position + 1) And 15
            For i = 0 To 15
                total += history(i)
            Next
            ' After Smooth(10, True), a call to Smooth(26, False) returns (15 × 10 + 26) / 16 =
            ' 11.
            Return total / (UBound(history) + 1)
        End If

    End Function

#End Region

End Class
