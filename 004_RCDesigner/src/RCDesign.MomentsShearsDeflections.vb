' Builds shear-force, bending-moment and deflection diagrams for a single-span beam, and its end
' reactions, from a list of loads and two support types. CalculateBMSFDeflections first takes the
' reactions from static equilibrium. It then gathers every position where the diagrams are sampled
' and hands each reaction and load to CalculateLocationShears, together with a Hashtable keyed by
' those positions. Next it walks the positions in order, turning the collected shears into a
' running shear curve, integrating the shear jumps into moments according to which end is free,
' and adding up point-load deflection formulas chosen by the end condition. When either end is
' fixed, it finally recomputes the reactions with SupportReactions and shifts the shear curve by
' the change in R1.
Imports UnitSystems
Imports System.Math


Partial Public Class RCDesign

#Region "Shears - Blue Graph"

    ''' <summary>
    ''' Results go into SFCoords, BMcoords and DeflCoords as flat pairs (position, value), and into
    ''' R1 and R2. S1 is the support at position 0 and S2 the one at L. SFCoords is read back from
    ''' index 0, so it needs to arrive empty. BMcoords is ByRef because the free-far-end branch
    ''' replaces it with a new list.
    ''' </summary>
    Private Shared Sub CalculateBMSFDeflections(ByVal loads As List(Of LoadorForce), ByVal L As Double, ByVal SFCoords As List(Of Double), ByRef BMcoords As List(Of Double), ByVal DeflCoords As List(Of Double), ByRef R1 As Double, ByRef R2 As Double, ByVal e As Double, ByVal Iz As Double, ByVal Interval As Double, ByVal S1 As Support, ByVal S2 As Support)
        Dim numberOfIntervals, f, g, i, j, new2 As Integer
        Dim InterSectionLookUp As Hashtable
        Dim arr(,), Reaction(,) As Double

        Try

            ' -- begining of beam end checks
            Dim tmpcountLoads As Integer
            Dim SumBMLoads As Double = 0
            Dim EndXPos As Double = 0

            Dim XPos As Double


            numberOfIntervals = 0
            ReDim arr(0, 0)


            ' -- loop through all and sum up all point loads (SFLoads) and out of plane code moments (BMLoads)
            ' -- for suitable end condition checks.
            tmpcountLoads = loads.Count
            For i = 0 To tmpcountLoads - 1
                ' Only loads with positive Magnitude count toward equilibrium. EndXPos becomes the
                ' total of their LoadVector values, and when both ends are supported SumBMLoads
                ' becomes their moment about position 0.
                If loads(i).Magnitude > 0 Then
                    If S1 = Support.Free OrElse S2 = Support.Free Then
                        EndXPos = EndXPos + loads(i).LoadVector
                    Else
                        EndXPos = EndXPos + loads(i).LoadVector
                        SumBMLoads = SumBMLoads + (loads(i).LoadVector * loads(i).CenterOfGravity)
                    End If
                End If
            Next i
            If S1 <> Support.Free AndAlso S2 <> Support.Free Then
                ' Sin(6 * Atan(1)) is Sin(3π/2) = -1, so the reactions come out opposite in sign
                ' to the loads. Example: L = 4 with one LoadVector of 10 at CenterOfGravity 2
                ' gives SumBMLoads 20, R2 = -5 and R1 = -(10 - 5) = -5.
                R2 = SumBMLoads / L * Sin(6 * Atan(1))
                R1 = (EndXPos + R2) * Sin(6 * Atan(1))
            Else
                ' With a free end, the other end takes the whole load, negated: R2 at L when S1 is
                ' free, otherwise R1 at 0.
                If S1 = Support.Free Then
                    R2 = -EndXPos
                Else
                    R1 = -EndXPos
                End If
            End If

            ' ------- 1st end condition "set code moment equal to zero"
            ReDim Reaction(0, 3), arr(1, 3)

            ' Each row of arr is one reaction: magnitude, position, direction 2 * Atan(1) = π/2,
            ' and a flag of 1. Row 0 is R1 at 0 and row 1 is R2 at L.
            arr(0, 0) = R1
            arr(0, 1) = 0
            arr(0, 2) = 2 * Atan(1)
            arr(0, 3) = CInt(1)
            'Code Moment
            arr(1, 0) = R2
            arr(1, 1) = L
            arr(1, 2) = 2 * Atan(1)
            arr(1, 3) = CInt(1)

            'Code BM coords
            Dim XPositions As New List(Of Double)
            Dim Locations As New List(Of Double)


            ' ---------------- sort locations where BM's are to be calculated 
            g = arr.GetUpperBound(0)
            For f = 0 To g

                ' The Contains checks keep XPositions free of duplicates, which matters because
                ' each entry later becomes a Hashtable key and Hashtable.Add throws on a key
                ' already present.
                If Not XPositions.Contains(arr(f, 1)) Then
                    XPositions.Add(arr(f, 1))
                End If
            Next f


            ' --- begining of XPositions sort. In the code below the point loads and Spread loads start location will be added to the 
            ' XPositions Array which will then contain all the positions in which the sectional analysis will divide the beam....

            g = loads.Count
            For f = 0 To g - 1
                ' Point loads add their location, and spread loads add both their start and their
                ' end (Location + LengthOfSpread), so each spread's ends are sampled exactly.
                If loads(f).Pattern = LoadorForce.LoadingPattern.PointLoad Then
                    If Not XPositions.Contains(loads(f).Location) Then
                        XPositions.Add(loads(f).Location)
                    End If
                Else
                    If Not XPositions.Contains(loads(f).Location) Then
                        XPositions.Add(loads(f).Location)
                    End If
                    If Not XPositions.Contains(loads(f).Location + loads(f).LengthOfSpread) Then
                        XPositions.Add(loads(f).Location + loads(f).LengthOfSpread)
                    End If
                End If
            Next f

            ' -------------- adding code moments to XPosition array.....

            g = Reaction.GetUpperBound(0)
            For f = 0 To g - 1
                If Not XPositions.Contains(Reaction(f, 1)) Then
                    XPositions.Add(Reaction(f, 1))
                End If
            Next f
            XPositions.Sort()

            ' count number of intervals
            numberOfIntervals = CInt(XPositions.Count + Math.Round(L / Interval))
            new2 = 0
            Try
                For i = 0 To numberOfIntervals - 1
                    If Not XPositions.Contains(Math.Round(i * Interval, 2)) Then
                        If Math.Round(L, 2) >= Math.Round(i * Interval, 2) Then
                            XPositions.Add(Math.Round(i * Interval, 2))
                        End If
                    End If
                Next i
                ' L rounded to 2 decimals is always present as a position, even when L is not a
                ' whole number of intervals.
                If Not XPositions.Contains(Math.Round(L, 2)) Then
                    XPositions.Add(Math.Round(L, 2))
                End If
            Catch ex As Exception
                Throw ex
            End Try

            ' A second sort is needed because grid points were appended after the first one. The
            ' spread lookup and the shear walk below both rely on XPositions being ascending.
            XPositions.Sort()

            ' _____________________ put XPositions values as keys in hashtable

            InterSectionLookUp = New Hashtable
            For i = 0 To XPositions.Count - 1
                ' Every position starts with a Nothing value. The shear loop below treats a
                ' position still holding Nothing as one with no change in shear.
                InterSectionLookUp.Add(CDbl(XPositions(i)), Nothing)
            Next i

            ' ------------
            '   
            '    get training loads

            i = 0
            g = arr.GetUpperBound(0)
            ' Reactions go in as point forces at their own positions, so they enter the shear
            ' curve like any other load.
            For f = 0 To g
                CalculateLocationShears(CType(arr(f, 1), Double), LoadorForce.Nature.Force, LoadorForce.Rotation.CCW, LoadorForce.LoadingPattern.PointLoad, LoadorForce.Variation.None, CType(arr(f, 0), Double), 2 * Atan(1), 0, 0, Interval, InterSectionLookUp, XPositions, CType(arr(f, 1), Double))
            Next f

            g = Reaction.GetUpperBound(0)
            For f = 0 To g - 1
                CalculateLocationShears(CType(Reaction(f, 1), Double), LoadorForce.Nature.Moment, CType(Reaction(f, 2), LoadorForce.Rotation), LoadorForce.LoadingPattern.PointLoad, LoadorForce.Variation.None, CType(Reaction(f, 0), Double), 0, 0, 0, Interval, InterSectionLookUp, XPositions, CType(Reaction(f, 1), Double))
            Next f
            Dim NewPosition As Double = 0
            g = loads.Count
            Try
                For f = 0 To g - 1
                    ' ______________________________________
                    NewPosition = 0
                    NewPosition = loads(f).Location
                    ' A load with LengthOfSpread > 0 is split over the grid from its start. Any
                    ' other load is passed once, at its location, with Interval as the strip
                    ' width.
                    If loads(f).LengthOfSpread > 0 Then

                        ' Finds the index of the grid point where the spread starts, so
                        ' XPositions(new2) equals Location, which was added to the grid above. If
                        ' no bracket is found, j ends at XPositions.Count and the walk below does
                        ' not run.
                        For j = 1 To XPositions.Count - 1
                            If XPositions(j - 1) <= NewPosition AndAlso XPositions(j) > NewPosition Then
                                Exit For
                            End If
                        Next j

                        new2 = j - 1
                        ' Walks the grid points from the start and stops at the end of the
                        ' spread. Each call gets the width to the next grid point as its strip
                        ' length.
                        For j = new2 To XPositions.Count - 2
                            NewPosition = CType(XPositions(j), Double)
                            If NewPosition < loads(f).Location + loads(f).LengthOfSpread Then
                                CalculateLocationShears(CType(NewPosition, Double), LoadorForce.Nature.Load, LoadorForce.Rotation.CCW, loads(f).Pattern, loads(f).Rate, loads(f).Magnitude, loads(f).Direction, loads(f).LengthOfSpread, loads(f).Exponent, CType(XPositions(j + 1) - XPositions(j), Double), InterSectionLookUp, XPositions, CType(loads(f).Location, Double))
                            Else
                                Exit For
                            End If
                        Next j

                    Else
                        CalculateLocationShears(CType(NewPosition, Double), LoadorForce.Nature.Load, LoadorForce.Rotation.CCW, loads(f).Pattern, loads(f).Rate, loads(f).Magnitude, loads(f).Direction, loads(f).LengthOfSpread, loads(f).Exponent, Interval, InterSectionLookUp, XPositions, CType(loads(f).Location, Double))
                    End If

                Next f
            Catch ex As Exception
                Throw ex
            End Try

            ' ______________________________________
            ' ------------

            ' 
            '----------- CALCULATIONS ------------------------
            ' 
            Dim y As Double = 0
            Dim x As Integer = 0
            Dim xv As Double = 0
            Dim d1 As Double = 0
            ' d1 is the running shear carried from left to right across all positions. Each pair
            ' written to SFCoords is a position and the shear just after it.
            Dim currentXPosition As Double = 0

            ' Begining of SF Calculations to account for shear excursions......
            g = InterSectionLookUp.Count
            Try
                For f = 0 To g - 1
                    Dim tmp As List(Of Shears) = Nothing
                    ' At each position the collected Shears are grouped by Chinage. One pair
                    ' (Chinage, running shear) is written for each distinct Chinage once all of
                    ' its entries have been summed.
                    If Not InterSectionLookUp(CDbl(XPositions(f))) Is Nothing Then
                        tmp = CType(InterSectionLookUp(CDbl(XPositions(f))), List(Of Shears))
                        ' The list at the first position is left in insertion order, while lists
                        ' at later positions are sorted before grouping.
                        If f <> 0 Then
                            tmp.Sort()
                        End If
                        currentXPosition = tmp(0).Chinage
                        For i = 0 To tmp.Count - 1
                            y = tmp(i).Chinage
                            If y <> currentXPosition Then
                                SFCoords.Add(currentXPosition) : SFCoords.Add(d1) : x = x + 2
                                currentXPosition = y
                            End If
                            d1 = d1 + tmp(i).Shear
                        Next i
                        SFCoords.Add(currentXPosition) : SFCoords.Add(d1) : x = x + 2
                    Else
                        ' A position with no shears still gets a pair, repeating the current
                        ' shear, so the curve has a point at every grid position.
                        SFCoords.Add(XPositions(f)) : SFCoords.Add(d1) : x = x + 2
                    End If
                Next f
            Catch ex As Exception
                Throw ex
            End Try

            ' ------------ Begining of first BM calculation based on end condition being fixed or free....
            If S1 <> Support.Free AndAlso S2 <> Support.Free Then

                ' Both ends supported: the moment at x_f sums, over every later pair, the shear
                ' jump there (its V minus the previous V) times its distance from x_f. Example:
                ' pairs (0,5),(2,-5),(4,0) give 2*(-10) + 4*5 = 0 at x = 0 and (4-2)*5 = 10 at x =
                ' 2. The last pair gets no moment entry.
                Try
                    For f = 0 To SFCoords.Count - 2 - 1 Step 2
                        y = 0
                        d1 = 0
                        y = SFCoords(f)
                        For i = f + 2 To SFCoords.Count - 1 Step 2
                            d1 = d1 + ((SFCoords(i) - SFCoords(f)) * (SFCoords(i + 1) - SFCoords(i - 1)))
                        Next i
                        BMcoords.Add(y) : BMcoords.Add(d1)
                    Next f
                Catch ex As Exception
                    Throw ex
                End Try

            ElseIf S1 <> Support.Free Then
                ' ---------------------- Calculating BM if end is fixed

                Try
                    ' Free far end: moments are summed from the right, each shear jump at the next
                    ' position times its distance from the current one, and pairs are appended
                    ' right to left. Example: pairs (0,10),(2,10),(4,0) give (2,-20) and then
                    ' (0,-40). The last pair gets no entry.
                    x = SFCoords.Count - 1
                    For f = x - 2 To 1 Step -2
                        d1 = 0
                        For i = x - 2 To f Step -2
                            d1 = d1 + (SFCoords((i + 2)) - SFCoords(i)) * (SFCoords(i + 1) - SFCoords(f - 1))
                        Next i
                        BMcoords.Add(SFCoords(f - 1)) : BMcoords.Add(d1)
                    Next f
                    ' Copies the pairs into a new list in ascending position order, and that list
                    ' replaces the caller's BMcoords through ByRef.
                    x = BMcoords.Count
                    Dim tmpNew As New List(Of Double)
                    For f = x - 1 To 1 Step -2
                        Dim f1 As Integer = f - 1
                        Dim bmX As Double = BMcoords.ToArray()(f1)
                        Dim xx As Double = BMcoords.ToArray()(f)
                        tmpNew.Add(bmX) : tmpNew.Add(xx)
                    Next f
                    BMcoords = tmpNew
                Catch ex As Exception
                    Throw ex
                End Try

            Else
                ' ----------------------- Calculating BM if end is free

                For f = 2 To SFCoords.Count - 1 Step 2
                    ' Free home end: the moment at x_f sums the shear jumps at or left of it, each
                    ' times (x_i - x_f), starting from the second pair, so position 0 gets no
                    ' entry. Example: pairs (0,0),(2,-10),(4,-10) give (2,0) and (4,20).
                    d1 = 0
                    For i = 2 To f Step 2
                        d1 = d1 + ((SFCoords(i + 1) - SFCoords(i - 1)) * (SFCoords(i) - SFCoords(f)))
                    Next i
                    BMcoords.Add(SFCoords(f)) : BMcoords.Add(d1)
                Next f
            End If

            ' Combinations not listed, such as a free end against a pinned one, leave this empty.
            ' No deflection case then matches and every deflection stays 0.
            Dim EndCondition As String = ""


            ' End Condition determination.....
            If S1 = Support.Fixed AndAlso S2 = Support.Fixed Then
                EndCondition = "Both Ends Fixed"
            ElseIf (S1 = Support.Pinned OrElse S1 = Support.Simple) AndAlso (S2 = Support.Pinned OrElse S2 = Support.Simple) Then
                EndCondition = "Both Ends Pinned"
            ElseIf S1 = Support.Fixed AndAlso (S2 = Support.Pinned OrElse S2 = Support.Simple) Then
                EndCondition = "Home End Fixed"
            ElseIf (S1 = Support.Pinned OrElse S1 = Support.Simple) AndAlso S2 = Support.Fixed Then
                EndCondition = "Far End Fixed"
            ElseIf S1 = Support.Fixed AndAlso S2 = Support.Free Then
                EndCondition = "Home End Fixed Cantilever"
            ElseIf S1 = Support.Free AndAlso S2 = Support.Fixed Then
                EndCondition = "Far End Fixed Cantilever"
            End If

            Dim d As Double
            Dim a, b As Double

            ' calculating deflections based on Macaulays equation


            Dim xs As Double
            Dim DeflWPos As Double = 0.0
            ' Positions, span and shear jumps are multiplied by 1000 for the formulas, while
            ' DeflCoords keeps the unscaled position.
            xs = L * 1000
            Try
                For i = 0 To SFCoords.Count - 2 Step 2
                    d1 = 0 : XPos = 0
                    XPos = SFCoords(i)
                    DeflWPos = XPos * 1000

                    ' Each shear jump, from the second pair on, is treated as a point load d at a,
                    ' with b = span - a, and its deflection at DeflWPos is added to d1. The
                    ' formula used depends on which side of the load DeflWPos lies.
                    For x = 2 To SFCoords.Count - 1 Step 2
                        a = SFCoords(x) * 1000
                        d = (SFCoords(x + 1) - SFCoords(x - 1)) * 1000
                        b = xs - a
                        Select Case EndCondition
                            Case "Both Ends Pinned"
                                If DeflWPos < a Then
                                    d1 = d1 + d * b * DeflWPos / (6 * e * Iz * xs) * (xs * xs - b * b - DeflWPos * DeflWPos)
                                Else
                                    d1 = d1 + d * a * (xs - DeflWPos) / (6 * e * Iz * xs) * (2 * xs * DeflWPos - DeflWPos * DeflWPos - a * a)
                                End If
                            Case "Both Ends Fixed"
                                If DeflWPos < a Then
                                    d1 = d1 + d * b ^ 2 * DeflWPos ^ 2 / (6 * e * Iz * xs ^ 3) * (3 * a * xs - 3 * a * DeflWPos - b * DeflWPos)
                                Else
                                    d1 = d1 + d * a ^ 2 * (xs - DeflWPos) ^ 2 / (6 * e * Iz * xs ^ 3) * (3 * b * xs - 3 * b * (xs - DeflWPos) - a * (xs - DeflWPos))
                                End If
                            Case "Far End Fixed"

                                If DeflWPos < a Then
                                    d1 = d1 + d * b ^ 2 * DeflWPos / (12 * e * Iz * xs ^ 3) * (3 * a * xs ^ 2 - 2 * xs * DeflWPos ^ 2 - a * DeflWPos ^ 2)
                                Else
                                    d1 = d1 + d * a / (12 * e * Iz * xs ^ 3) * (xs - DeflWPos) ^ 2 * (3 * xs ^ 2 * DeflWPos - a ^ 2 * DeflWPos - 2 * a ^ 2 * xs)
                                End If

                            Case "Home End Fixed"
                                ' The home-end cases mirror the far-end ones. b becomes the load's
                                ' distance from 0 and DeflWPos is measured from L, so the same
                                ' formulas serve with the beam flipped. The flip is redone on
                                ' every inner pass and gives the same DeflWPos each time.
                                b = SFCoords(x) * 1000
                                DeflWPos = xs - SFCoords(i) * 1000
                                a = xs - b
                                If DeflWPos < a Then
                                    d1 = d1 + d * b ^ 2 * DeflWPos / (12 * e * Iz * xs ^ 3) * (3 * a * xs ^ 2 - 2 * xs * DeflWPos ^ 2 - a * DeflWPos ^ 2)
                                Else
                                    d1 = d1 + d * a / (12 * e * Iz * xs ^ 3) * (xs - DeflWPos) ^ 2 * (3 * xs ^ 2 * DeflWPos - a ^ 2 * DeflWPos - 2 * a ^ 2 * xs)
                                End If
                            Case "Far End Fixed Cantilever"
                                If DeflWPos < a Then
                                    d1 = d1 + d * b ^ 2 / (6 * e * Iz) * (3 * xs - 3 * DeflWPos - b)
                                Else
                                    d1 = d1 + d * (xs - DeflWPos) ^ 2 / (6 * e * Iz) * (3 * b - xs + DeflWPos)
                                End If
                            Case "Home End Fixed Cantilever"
                                ' This applies the same flip as Home End Fixed, here to the
                                ' cantilever formulas.
                                b = SFCoords(x) * 1000
                                DeflWPos = xs - SFCoords(i) * 1000
                                a = xs - b
                                If DeflWPos < a Then
                                    d1 = d1 + d * b ^ 2 / (6 * e * Iz) * (3 * xs - 3 * DeflWPos - b)
                                Else
                                    d1 = d1 + d * (xs - DeflWPos) ^ 2 / (6 * e * Iz) * (3 * b - xs + DeflWPos)
                                End If
                        End Select
                    Next x
                    ' There is one deflection pair per shear pair, including positions 0 and L.
                    DeflCoords.Add(XPos) : DeflCoords.Add(d1)
                Next i

                ' The old reactions are kept so that the shear curve can be shifted by the change
                ' in R1 once the fixed-end reactions are known.
                Dim R1old As Double = R1
                Dim R2old As Double = R2
                ' ---------------- Below calculating the affect of ends being fixed on the SF diagram...
                If S1 = Support.Fixed OrElse S2 = Support.Fixed Then
                    R1 = 0 : R2 = 0
                    ' R2 is rebuilt from zero, one load at a time. Point loads pass a width and
                    ' spread of 1, so SupportReactions treats each as a single load at Location,
                    ' while spread loads are cut into Interval-wide strips.
                    g = loads.Count
                    For f = 0 To g - 1
                        If loads(f).Magnitude > 0 Then
                            If loads(f).Pattern = LoadorForce.LoadingPattern.PointLoad Then
                                R2 = R2 + SupportReactions(L, loads(f).LoadVector, 1, loads(f).Location, 1, S1, S2, True)
                            Else
                                R2 = R2 + SupportReactions(L, loads(f).LoadVector, Interval, loads(f).Location, loads(f).LengthOfSpread, S1, S2, False)
                            End If
                        End If
                    Next f
                    R2 = R2 * Sin(6 * Atan(1))
                    ' As at the start, R1 follows from EndXPos and R2, and both are negated
                    ' through Sin(3π/2) = -1.
                    R1 = (EndXPos + R2) * Sin(6 * Atan(1))
                End If


                ' Every shear value except the last pair's moves by R1 - R1old, which is 0 when no
                ' end is fixed. BMcoords and DeflCoords were already computed, so only SFCoords
                ' and R1/R2 reflect the new reactions.
                For f = 0 To SFCoords.Count - 4 Step 2
                    SFCoords(f + 1) += (R1 - R1old)
                Next f
            Catch ex As Exception
                Throw ex
            End Try


            ' -----------------
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns the reaction at the far end (position L) for one load, summed over strips; R1 is
    ''' only a working value. Each strip of width II carries c = W / Spread * II, placed at its
    ''' midpoint for spread loads or at Start for point loads. Example: W = 12, Spread = 3 and II =
    ''' 0.5 give 6 strips of 2 at Start + 0.25, Start + 0.75, and so on. With II = Spread = 1, a
    ''' point load gives one strip of W at Start.
    ''' </summary>
    Public Shared Function SupportReactions(ByVal L As Double, ByVal W As Double, ByVal II As Double, ByVal Start As Double, ByVal Spread As Double, ByVal S1 As Support, ByVal S2 As Support, ByVal isPointLoad As Boolean) As Double
        Dim R1 As Double = 0
        Dim r2 As Double = 0
        Dim a As Double = Start
        Dim b As Double = 0
        Dim c As Double = 0
        Dim f As Integer = 0
        Try
            c = W / Spread * II
            For f = 0 To CInt(Math.Round(Spread / II) - 1)
                If Not isPointLoad Then
                    a = Start + (f * II) + (II / 2)
                End If
                b = L - a
                ' --- assuming both pinned or simple for now....
                If (S1 = Support.Fixed AndAlso S2 = Support.Simple) OrElse S2 = Support.Pinned Then
                    r2 = r2 + ((c * a ^ 2) / (2 * L ^ 3)) * ((2 * L) + b)
                ElseIf (S2 = Support.Fixed AndAlso S1 = Support.Simple) OrElse S1 = Support.Pinned Then
                    ' The home reaction for this strip is found first, and the far reaction
                    ' follows as the strip load minus it.
                    R1 = ((c * (b ^ 2)) / (2 * (L ^ 3))) * ((2 * L) + a)
                    r2 = r2 + c - R1
                ElseIf S1 = Support.Fixed AndAlso S2 = Support.Fixed Then
                    ' Both ends fixed: far-end reaction c·a²(a + 3b)/L³. Example: c = 10, L = 4, a
                    ' = 1 and b = 3 give 10·1·10/64 = 1.5625.
                    r2 = r2 + ((c * (a ^ 2)) / (L ^ 3)) * (a + (3 * b))
                ElseIf S1 = Support.Free AndAlso S2 = Support.Fixed Then
                    ' A cantilever fixed at the far end carries the whole load there.
                    r2 = r2 + c
                End If
            Next f
        Catch ex As Exception
            Throw ex
        End Try
        Return r2
    End Function
#End Region

End Class
