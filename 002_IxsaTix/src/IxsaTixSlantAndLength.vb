' Derives slant angles and segment lengths for up to five chained segments, reading and writing
' numeric text in the shared DFArray string slots, with slot 2 holding the segment count. Values
' are parsed with Val, so nonnumeric text reads as zero, and results are written back as truncated
' integer text. The two slant routines take a 0 to 90 degree angle from Atan2 over absolute
' differences, then add 90, 180 or 270 according to the signs of the raw differences, storing
' results in slots 34, 39, 44, 49 and 54. The length routine takes the hypotenuse of two stored
' offsets per segment and expresses it as a percentage of a per-segment value from slots 6, 7, 11,
' 12 and 13. The cumulative sums it writes to slots 31, 41, 51 and 61 are also read by the slant
' routines, so the order in which these routines run can change results.
Imports System.Math

Partial Public Class IxsaTix

    ''' <summary>
    ''' Resets the five slant slots to "0", then fills one slot per segment up to the count in slot
    ''' 2, jumping to Normalize once the block matching that count has run; a block whose gating
    ''' slot is not positive is skipped and leaves its slot at "0".
    ''' </summary>
    Private Sub BuildSlantValues()
        Dim x As Integer = 1
        Dim y As Integer = 1
        Dim ang As Double = 0
        Dim r As Double = 0

        DFArray( 34) = "0"
        DFArray( 39) = "0"
        DFArray( 44) = "0"
        DFArray( 49) = "0"
        DFArray( 54) = "0"

        ' get change in y average to plate 1 and average of 2 to tail 1
        y = System.Math.Abs(Val(DFArray( 21))- Val(DFArray( 16)))
        ' Val returns a Double, and assigning the absolute difference to the Integer x or y rounds
        ' it, so fractional differences are rounded before the angle is taken.
        x = System.Math.Abs(Val(DFArray( 22))- Val(DFArray( 17)))
        ' For example, slots 21/16 = 50/30 and 22/17 = 40/30 give y = 20 and x = 10.
        Dim num As Double = 0
        Dim ans As Double
        Dim pl As Integer = 1
        ' The arctangent of x over y in radians: 90 degrees when y is 0, and 0 when both are 0.
        num = System.Math.Atan2(x, y)
        ' Scales radians to degrees; because both arguments are non-negative, the result lies
        ' between 0 and 90, and x = 10 with y = 20 gives about 26.57.
        ans = num * 57.29564553093965

        ' Segment one is handled only when the count is exactly 1; with a higher count, slot 34
        ' stays "0".
        If Val(DFArray( 2))= 1 And Val(DFArray( 21))> 0 Then
    'Get BK1 Slant AngleSub 
            If Val(DFArray( 21))- Val(DFArray( 16))<= 0 Then
                If Val(DFArray( 22))- Val(DFArray( 17))<= 0 Then
                    ans = 270 + ans
                Else
                    ans = 180 + ans
                End if
            End if
            ' Only a zero angle reaches this: slot 21 exceeds slot 16 and the rounded difference
            ' of slots 22 and 17 is zero. Such an angle is stored as 720.
            If ans <= 0 Then ans = ans + 720
            DFArray( 34) = Int(ans).ToString
            ' Int truncates, so an angle between 0 and 1 degree would store "0"; this replaces it
            ' with 360.
            If Val(DFArray( 34))= 0 Then DFArray( 34) = (Val(DFArray( 34))+ 360).ToString
            ' Always true inside this block, so the later segments are skipped.
            If Val(DFArray( 2))= 1 Then GoTo Normalize
        End If

        ' Slot 31 becomes the sum of slots 6 and 7 before it gates segment two and serves as one
        ' end of its y difference.
        If Val(DFArray( 2))>= 2 Then DFArray( 31) = (Val(DFArray( 6))+ Val(DFArray( 7))).ToString
        If Val(DFArray( 2))>= 2 And Val(DFArray( 31))> 0 Then
            'Get BK 2 Slant Angle
            y = System.Math.Abs(Val(DFArray( 31))- Val(DFArray( 26)))
            x = System.Math.Abs(Val(DFArray( 32))- Val(DFArray( 27)))
            num = System.Math.Atan2(x, y)
            ans = num * 57.29564553093965
            ' These tests use strict less-than, and a zero difference counts as non-negative. A
            ' non-negative row term with a negative second term adds 90, so all four sign cases
            ' get their own offset.
            If Val(DFArray( 31))- Val(DFArray( 26))< 0 Then
                If Val(DFArray( 32))- Val(DFArray( 27))< 0 Then
                    ans = 270 + ans
                Else
                    ans = 180 + ans
                End if
            Else
                If Val(DFArray( 32))- Val(DFArray( 27))< 0 Then
                    ans = 90 + ans
                Else
                    ans = ans  
                End if
            End if
            If ans < 0 Then ans = ans + 720
            DFArray( 39) = Int(ans).ToString
            ' Jumps only on an exact count match. With a count of 2 and slot 31 not positive,
            ' control falls through, and the later blocks fail their own count checks.
            If Val(DFArray( 2))= 2 Then GoTo Normalize
        End If
        ' Segment three is gated by slot 36 but takes its magnitudes directly from slots 88 and 83
        ' rather than from differences. Its offset still comes from the signs of slot 41 minus 36
        ' and slot 42 minus 37.
        If Val(DFArray( 2))>= 3 And Val(DFArray( 36))> 0 Then
            'Get BK 3 Slant Angle
            y = System.Math.Abs(Val(DFArray( 88)))
            x = System.Math.Abs(Val(DFArray( 83)))
            num = System.Math.Atan2(x, y)
            ans = num * 57.29564553093965
            If Val(DFArray( 41))- Val(DFArray( 36))< 0 Then
                If Val(DFArray( 42))- Val(DFArray( 37))< 0 Then
                    ans = 270 + ans
                Else
                    ans = 180 + ans
                End if
            Else
                If Val(DFArray( 42))- Val(DFArray( 37))< 0 Then
                    ans = 90 + ans
                Else
                    ans = ans  
                End if
            End if
            If ans < 0 Then ans = ans + 720
            DFArray( 44) = Int(ans).ToString
            If Val(DFArray( 2))= 3 Then GoTo Normalize
        End If
        ' Follows the segment-two pattern, with slot N minus slot N-5 for y and slot N+1 minus
        ' slot N-4 for x, where N is 51 here and 61 for segment five.
        If Val(DFArray( 2))>= 4 And Val(DFArray( 46))> 0 Then
            'Get BK 4 Slant Angle
            y = System.Math.Abs(Val(DFArray( 51))- Val(DFArray( 46)))
            x = System.Math.Abs(Val(DFArray( 52))- Val(DFArray( 47)))
            num = System.Math.Atan2(x, y)
            ans = num * 57.29564553093965
            If Val(DFArray( 51))- Val(DFArray( 46))< 0 Then
                If Val(DFArray( 52))- Val(DFArray( 47))< 0 Then
                    ans = 270 + ans
                Else
                    ans = 180 + ans
                End if
            Else
                If Val(DFArray( 52))- Val(DFArray( 47))< 0 Then
                    ans = 90 + ans
                Else
                    ans = ans  
                End if
            End if
            If ans < 0 Then ans = ans + 720
            DFArray( 49) = Int(ans).ToString
            If Val(DFArray( 2))= 4 Then GoTo Normalize
        End If
        ' With a count of 5 or more, every block from segment two on may have run, since the
        ' earlier jumps need an exact match, so slots 39, 44, 49 and 54 can all be filled.
        If Val(DFArray( 2))>= 5 And Val(DFArray( 56))> 0 Then
            'Get BK 5 Slant Angle
            y = System.Math.Abs(Val(DFArray( 61))- Val(DFArray( 56)))
            x = System.Math.Abs(Val(DFArray( 62))- Val(DFArray( 57)))
            num = System.Math.Atan2(x, y)
            ans = num * 57.29564553093965
            If Val(DFArray( 61))- Val(DFArray( 56))< 0 Then
                If Val(DFArray( 62))- Val(DFArray( 57))< 0 Then
                    ans = 270 + ans
                Else
                    ans = 180 + ans
                End if
            Else
                If Val(DFArray( 62))- Val(DFArray( 57))< 0 Then
                    ans = 90 + ans
                Else
                    ans = ans  
                End if
            End if
            If ans < 0 Then ans = ans + 720
            DFArray( 54) = Int(ans).ToString

        End If

Normalize:
        ' Reached by every jump and by falling through after segment five, so these checks run
        ' whatever the count; each slot that parses negative is raised by 720.
        If Val(DFArray( 34))< 0 Then DFArray( 34) = (Val(DFArray( 34))+ 720).ToString
        If Val(DFArray( 39))< 0 Then DFArray( 39) = (Val(DFArray( 39))+ 720).ToString
        If Val(DFArray( 44))< 0 Then DFArray( 44) = (Val(DFArray( 44))+ 720).ToString
        If Val(DFArray( 49))< 0 Then DFArray( 49) = (Val(DFArray( 49))+ 720).ToString
        If Val(DFArray( 54))< 0 Then DFArray( 54) = (Val(DFArray( 54))+ 720).ToString
    End Sub
    ''' <summary>
    ''' Identical to BuildSlantValues except that the base angle uses slot 15 minus 16 for y and
    ''' slot 21 minus 22 for x. The segment-one gate and sign tests still read slots 21/16 and
    ''' 22/17.
    ''' </summary>
    Private Sub BuildSlantValues2()
        Dim x As Integer = 1
        Dim y As Integer = 1
        Dim ang As Double = 0
        Dim r As Double = 0

        DFArray( 34) = "0"
        DFArray( 39) = "0"
        DFArray( 44) = "0"
        DFArray( 49) = "0"
        DFArray( 54) = "0"

        ' get change in y average to plate 1 and average of 2 to tail 1
        y = System.Math.Abs(Val(DFArray( 15))- Val(DFArray( 16)))
        x = System.Math.Abs(Val(DFArray( 21))- Val(DFArray( 22)))
        Dim num As Double = 0
        Dim ans As Double
        Dim pl As Integer = 1
        num = System.Math.Atan2(x, y)
        ans = num * 57.29564553093965

        If Val(DFArray( 2))= 1 And Val(DFArray( 21))> 0 Then
    'Get BK1 Slant AngleSub 
            If Val(DFArray( 21))- Val(DFArray( 16))<= 0 Then
                If Val(DFArray( 22))- Val(DFArray( 17))<= 0 Then
                    ans = 270 + ans
                Else
                    ans = 180 + ans
                End if
            End if
            If ans <= 0 Then ans = ans + 720
            DFArray( 34) = Int(ans).ToString
            If Val(DFArray( 34))= 0 Then DFArray( 34) = (Val(DFArray( 34))+ 360).ToString
            If Val(DFArray( 2))= 1 Then GoTo Normalize
        End If

        If Val(DFArray( 2))>= 2 Then DFArray( 31) = (Val(DFArray( 6))+ Val(DFArray( 7))).ToString
        If Val(DFArray( 2))>= 2 And Val(DFArray( 31))> 0 Then
            'Get BK 2 Slant Angle
            y = System.Math.Abs(Val(DFArray( 31))- Val(DFArray( 26)))
            x = System.Math.Abs(Val(DFArray( 32))- Val(DFArray( 27)))
            num = System.Math.Atan2(x, y)
            ans = num * 57.29564553093965
            If Val(DFArray( 31))- Val(DFArray( 26))< 0 Then
                If Val(DFArray( 32))- Val(DFArray( 27))< 0 Then
                    ans = 270 + ans
                Else
                    ans = 180 + ans
                End if
            Else
                If Val(DFArray( 32))- Val(DFArray( 27))< 0 Then
                    ans = 90 + ans
                Else
                    ans = ans  
                End if
            End if
            If ans < 0 Then ans = ans + 720
            DFArray( 39) = Int(ans).ToString
            If Val(DFArray( 2))= 2 Then GoTo Normalize
        End If
        If Val(DFArray( 2))>= 3 And Val(DFArray( 36))> 0 Then
            'Get BK 3 Slant Angle
            y = System.Math.Abs(Val(DFArray( 88)))
            x = System.Math.Abs(Val(DFArray( 83)))
            num = System.Math.Atan2(x, y)
            ans = num * 57.29564553093965
            If Val(DFArray( 41))- Val(DFArray( 36))< 0 Then
                If Val(DFArray( 42))- Val(DFArray( 37))< 0 Then
                    ans = 270 + ans
                Else
                    ans = 180 + ans
                End if
            Else
                If Val(DFArray( 42))- Val(DFArray( 37))< 0 Then
                    ans = 90 + ans
                Else
                    ans = ans  
                End if
            End if
            If ans < 0 Then ans = ans + 720
            DFArray( 44) = Int(ans).ToString
            If Val(DFArray( 2))= 3 Then GoTo Normalize
        End If
        If Val(DFArray( 2))>= 4 And Val(DFArray( 46))> 0 Then
            'Get BK 4 Slant Angle
            y = System.Math.Abs(Val(DFArray( 51))- Val(DFArray( 46)))
            x = System.Math.Abs(Val(DFArray( 52))- Val(DFArray( 47)))
            num = System.Math.Atan2(x, y)
            ans = num * 57.29564553093965
            If Val(DFArray( 51))- Val(DFArray( 46))< 0 Then
                If Val(DFArray( 52))- Val(DFArray( 47))< 0 Then
                    ans = 270 + ans
                Else
                    ans = 180 + ans
                End if
            Else
                If Val(DFArray( 52))- Val(DFArray( 47))< 0 Then
                    ans = 90 + ans
                Else
                    ans = ans  
                End if
            End if
            If ans < 0 Then ans = ans + 720
            DFArray( 49) = Int(ans).ToString
            If Val(DFArray( 2))= 4 Then GoTo Normalize
        End If
        If Val(DFArray( 2))>= 5 And Val(DFArray( 56))> 0 Then
            'Get BK 5 Slant Angle
            y = System.Math.Abs(Val(DFArray( 61))- Val(DFArray( 56)))
            x = System.Math.Abs(Val(DFArray( 62))- Val(DFArray( 57)))
            num = System.Math.Atan2(x, y)
            ans = num * 57.29564553093965
            If Val(DFArray( 61))- Val(DFArray( 56))< 0 Then
                If Val(DFArray( 62))- Val(DFArray( 57))< 0 Then
                    ans = 270 + ans
                Else
                    ans = 180 + ans
                End if
            Else
                If Val(DFArray( 62))- Val(DFArray( 57))< 0 Then
                    ans = 90 + ans
                Else
                    ans = ans  
                End if
            End if
            If ans < 0 Then ans = ans + 720
            DFArray( 54) = Int(ans).ToString

        End If

Normalize:
        If Val(DFArray( 34))< 0 Then DFArray( 34) = (Val(DFArray( 34))+ 720).ToString
        If Val(DFArray( 39))< 0 Then DFArray( 39) = (Val(DFArray( 39))+ 720).ToString
        If Val(DFArray( 44))< 0 Then DFArray( 44) = (Val(DFArray( 44))+ 720).ToString
        If Val(DFArray( 49))< 0 Then DFArray( 49) = (Val(DFArray( 49))+ 720).ToString
        If Val(DFArray( 54))< 0 Then DFArray( 54) = (Val(DFArray( 54))+ 720).ToString
    End Sub
    ''' <summary>
    ''' Computes each segment's length as the truncated hypotenuse of two stored offsets, and its
    ''' share of a per-segment value as a truncated percentage. Each segment after the first runs
    ''' only when its cumulative-sum slot is positive.
    ''' </summary>
    Private Sub BuildLengthValues()
        Dim x As Integer = 1
        Dim y As Integer = 1
        Dim theDistance As Double = 1


        'distance from center of tail to center of bk 1
        DFArray( 2) = DFArray( 2)
        x = Val(DFArray( 81))
        y = Val(DFArray( 76))
        ' The squares use Integer arithmetic, so an offset above 46340 in magnitude overflows;
        ' offsets are rounded to whole numbers when read.
        x = x * x
        y = y * y
        theDistance = Sqrt(x + y)
        ' For example, offsets 30 and 40 give 50, and with slot 6 at 200 the percentage step
        ' stores 25. Because Val returns Double, a zero in slot 6 gives a non-finite quotient
        ' rather than an exception.
        DFArray( 59) = Int(theDistance).ToString

        'calculate % of plate
        DFArray( 10) = Int(Val(DFArray( 59))/ Val(DFArray( 6))* 100).ToString

        ' Slot 31 is recomputed only for a count of exactly 2. For other counts, the test below
        ' uses whatever slot 31 already holds, such as the sum both slant routines write when the
        ' count is 2 or more.
        If Val(DFArray( 2))= 2 Then DFArray( 31) = (Val(DFArray( 6))+ Val(DFArray( 7))).ToString
        'distance from center of bk1 to center of bk 2'
        If Val(DFArray( 31))> 0 Then
            x = Val(DFArray( 82))
            y = Val(DFArray( 77))
            x = x * x
            y = y * y
            theDistance = Sqrt(x + y)
            DFArray( 64) = Int(theDistance).ToString
            'calculate % of bk 1'
            DFArray( 15) = Int(Val(DFArray( 64))/ Val(DFArray( 7))* 100).ToString
        End If

        ' Slots 41, 51 and 61 get cumulative sums only when the count matches exactly. The slant
        ' routines read slot 41 in a sign test and slots 51 and 61 in their differences, so
        ' writing them here changes those angles if the slant code runs afterwards.
        If Val(DFArray( 2))= 3 Then DFArray( 41) = (Val(DFArray( 6))+ Val(DFArray( 7))+ Val(DFArray( 11))).ToString
        'distance from center of bk2 to center of bk 3'
        If Val(DFArray( 41))> 0 Then
            ' Reads the same slots 88 and 83 that the segment-three slant angle uses, so both
            ' values derive from one pair of numbers.
            x = Val(DFArray( 88))
            y = Val(DFArray( 83))
            x = x * x
            y = y * y
            theDistance = Sqrt(x + y)
            DFArray( 69) = Int(theDistance).ToString
            'calculate % of bk 2'
            DFArray( 20) = Int(Val(DFArray( 69))/ Val(DFArray( 11))* 100).ToString
        End If

        If Val(DFArray( 2))= 4 Then DFArray( 51) = (Val(DFArray( 6))+ Val(DFArray( 7))+ Val(DFArray( 11))+ Val(DFArray( 12))).ToString
        'distance from center of bk3 to center of bk 4'
        If Val(DFArray( 51))> 0 Then
            ' Segment four reads its offsets from slots 40 and 35 and divides by slot 12; segment
            ' five below uses slots 50 and 45 and divides by slot 13.
            x = Val(DFArray( 40))
            y = Val(DFArray( 35))
            x = x * x
            y = y * y
            theDistance = Sqrt(x + y)
            DFArray( 74) = Int(theDistance).ToString
            'calculate % of bk 3'
            DFArray( 25) = Int(Val(DFArray( 74))/ Val(DFArray( 12))* 100).ToString
        End If

        If Val(DFArray( 2))= 5 Then DFArray( 61) = (Val(DFArray( 6))+ Val(DFArray( 7))+ Val(DFArray( 11))+ Val(DFArray( 12))+ Val(DFArray( 13))).ToString
        'distance from center of bk4 to center of bk 5'
        If Val(DFArray( 61))> 0 Then
            x = Val(DFArray( 50))
            y = Val(DFArray( 45))
            x = x * x
            y = y * y
            theDistance = Sqrt(x + y)
            DFArray( 79) = Int(theDistance).ToString
            'calculate % of bk 4'
            DFArray( 30) = Int(Val(DFArray( 79))/ Val(DFArray( 13))* 100).ToString
        End If

        ' A count above 5 gets the same five-term sum in slot 61, and the block below repeats the
        ' segment-five calculation on the same slots. Counts above five therefore give the same
        ' results as a count of five.
        If Val(DFArray( 2))> 5 Then DFArray( 61) = (Val(DFArray( 6))+ Val(DFArray( 7))+ Val(DFArray( 11))+ Val(DFArray( 12))+ Val(DFArray( 13))).ToString
        'distance from center of bk4 to center of bk 5'
        If Val(DFArray( 61))> 0 Then
            x = Val(DFArray( 50))
            y = Val(DFArray( 45))
            x = x * x
            y = y * y
            theDistance = Sqrt(x + y)
            DFArray( 79) = Int(theDistance).ToString
            'calculate % of bk 4'
            DFArray( 30) = Int(Val(DFArray( 79))/ Val(DFArray( 13))* 100).ToString
        End If

    End Sub
    Private Sub PlotSig()
    End Sub

End Class
