' Converts engineering quantities such as length, force, stress, density and moment between SI and
' FPS units, each described by getDerivedUnitEquation as exponents of length, mass, force, time
' and number. ConvertAll converts one unit of each base dimension that has a nonzero exponent
' through the ConvertSysToSys overloads, raises each factor to its exponent, multiplies the
' factors together and scales the input value by the product. ConvertAll also stores input and
' output unit codes in pairs, and UnitString later joins them into labels such as "N/mm^2". The
' Define tables give each unit's multiplier against its system's base unit, and DefineSystemSI and
' DefineSystemFPS give each base unit's SI equivalent. Enum values above 20 mark FPS units, a rule
' used both to pick systems and to split unit lists into DataTables.
Option Explicit On

Public Class UnitSystems
#Region "Units Types"
#End Region
#Region "Enumerations"
#Region "Numbers"
    ''' <summary>
    ''' Scales for plain counts, converted only by ConvertPercentage through DefineNumbers. Every
    ''' value here is below 20, so nothing in the above-20 rule ever treats a number scale as FPS.
    ''' </summary>
    Public Enum NumberUnits
        uni = 1
        con = 2
        ten = 3
        pct = 4
        dzn = 5
        hun = 6
        tho = 7
        mil = 8
    End Enum

#End Region

    ''' <summary>
    ''' Listed by GetTimeUnits and described by DefineTimes; the conversion path in this class
    ''' converts length, mass and force, so a time unit never scales a result.
    ''' </summary>
    Public Enum TimeUnits
        eSecond = 1
        eMinute = 2
        eHour = 3
        eDay = 4
        eWeek = 5
        eMonth = 6
        eYear = 7
    End Enum
#Region "Force Units"
    ''' <summary>
    ''' Values 1 to 6 are SI forces and 21 to 24 are FPS forces. ConvertForce and the by-system
    ''' DataTable filter test for "above 20" to tell them apart, so a new SI unit must stay below 20
    ''' and a new FPS unit must fall between 21 and 29.
    ''' </summary>
    Public Enum ForceUnits
        N = 1
        kN = 2
        Kgf = 3
        Tf = 4
        P = 5
        kP = 6
        pdl = 21
        lbf = 22
        tUKf = 23
        Kipf = 24
    End Enum

#End Region
#Region "Length Units"

    ''' <summary>
    ''' SI lengths sit at 1 to 7 and FPS lengths at 21 to 25, following the same above-20 rule as
    ''' the force units; metre and foot are the base units, with multiplier 1 in DefineLengths.
    ''' </summary>
    Public Enum LengthUnits
        m = 1
        mm = 2
        cm = 3
        deci = 4
        deca = 5
        hm = 6
        km = 7
        ft = 21
        inch = 22
        yard = 23
        fur = 24
        mile = 25
    End Enum

#End Region
#Region "Mess Units"

    ''' <summary>
    ''' Kg through t are SI masses; lb and kp are FPS masses, with the pound as the FPS base in
    ''' DefineMasses and the kilogram as the SI base.
    ''' </summary>
    Public Enum MassUnits
        Kg = 1
        gm = 2
        cg = 3
        qtl = 4
        t = 5
        lb = 21
        kp = 22
    End Enum

#End Region


#Region "Derived Units"
    ''' <summary>
    ''' Each member selects one exponent row in getDerivedUnitEquation. The row, not the member
    ''' name, decides how ConvertAll scales a value and how UnitString labels it.
    ''' </summary>
    Public Enum enumDerivedUnits
        eLength = 1
        eMass = 2
        eForce = 3
        eAcceleration = 4
        eArea = 5
        eVolume = 6
        eStress = 7
        eMoment = 8
        eDesity = 9
        eWeight = 10
        eUDLoad = 11
        eMomentOfInertia = 12
        eSectionModulus = 13
        ePercentage = 14
        eConstant = 15
        ePower = 16
    End Enum

#End Region
#End Region
#Region "Types"
    ''' <summary>
    ''' One entry of the length table: a display name, a short code used in unit labels, and how
    ''' many of this unit make one base unit of its own system, for example 1000 for mm against the
    ''' metre or 12 for inch against the foot.
    ''' </summary>
    Public Structure uLengths
        Dim uLName As String
        Dim uLCode As String
        Dim uLMultiplier As Double
    End Structure
    ''' <summary>
    ''' One entry of the number-scale table; the multiplier is how many of this scale make one plain
    ''' unit, so Percent carries 100.
    ''' </summary>
    Public Structure uNumbers
        Dim unName As String
        Dim unCode As String
        Dim unMultiplier As Double
    End Structure

    ''' <summary>
    ''' One entry of the time table. Unlike the length, mass and force entries, the multiplier here
    ''' counts the seconds in one of this unit.
    ''' </summary>
    Public Structure uTimes
        Dim utName As String
        Dim utCode As String
        Dim utMultiplier As Double
    End Structure

    ''' <summary>
    ''' One entry of the force table; the multiplier is how many of this unit make one newton for SI
    ''' codes or one poundal for FPS codes.
    ''' </summary>
    Public Structure uForces
        Dim ufName As String
        Dim ufCode As String
        Dim ufMultiplier As Double
    End Structure

    ''' <summary>
    ''' One entry of the mass table; the multiplier is how many of this unit make one kilogram for
    ''' SI codes or one pound for FPS codes.
    ''' </summary>
    Public Structure uMasses
        Dim uMName As String
        Dim uMCode As String
        Dim uMMultiplier As Double
    End Structure

    ''' <summary>
    ''' Carries a value together with one chosen unit per base dimension. ConvertAll reads lu, Mu
    ''' and fu from both the input and output copies and writes the result into the output copy's
    ''' val; tu and nr are not read there.
    ''' </summary>
    Public Structure typeFundamentalUnits
        Dim lu As LengthUnits
        Dim Mu As MassUnits
        Dim fu As ForceUnits
        Dim tu As TimeUnits
        Dim nr As NumberUnits
        Dim val As Double
    End Structure

    ''' <summary>
    ''' Parallel arrays indexed 0 for length, 1 for mass, 2 for time and 3 for force, each sized to
    ''' four slots by the Define functions. uSIEquivalent is the SI amount that one base unit
    ''' equals, for example 0.3048 for the foot, and uSysName is the text the ConvertSysToSys
    ''' overloads compare with "SI" and "FPS".
    ''' </summary>
    Public Structure UnitSystem
        Dim uSysID As Integer
        Dim uSysName As String
        Dim uUnit() As String
        Dim uName() As String
        Dim uCode() As String
        Dim uValue() As Double
        Dim uSIEquivalent() As Double
    End Structure
#End Region
    ''' <summary>
    ''' Returns through ar a six-slot array: the quantity's name in slot 0, then its exponents of
    ''' length, mass, force, time and number in slots 1 to 5. Stress, for instance, comes back as
    ''' force^1 length^-2. ConvertAll reads slots 1 to 3 and UnitString reads slots 1 to 5, so all
    ''' three depend on this layout.
    ''' </summary>
    Public Shared Sub getDerivedUnitEquation(ByVal enumDU As enumDerivedUnits, ByRef ar As Object)
        ' A new array replaces whatever the caller passed in, so the caller can start with
        ' Nothing.
        ar = New Object(5) {}
        Dim sName As String = ""
        Dim iLength, iMass, iForce, iTime, iNumber As Integer

        ' A value with no matching Case leaves sName empty and every exponent zero.
        Select Case enumDU
            Case enumDerivedUnits.eLength
                sName = "Length"
                iLength = 1
                iMass = 0
                iForce = 0
                iTime = 0
                iNumber = 0
            Case enumDerivedUnits.eMass
                sName = "Mass"
                iLength = 0
                iMass = 1
                iForce = 0
                iTime = 0
                iNumber = 0
            Case enumDerivedUnits.eForce
                sName = "Force"
                iLength = 0
                iMass = 0
                iForce = 1
                iTime = 0
                iNumber = 0
            Case enumDerivedUnits.eAcceleration
                sName = "Acceleration"
                iLength = 1
                iMass = 0
                iForce = 0
                iTime = -2
                iNumber = 0
            Case enumDerivedUnits.eArea
                sName = "Area"
                iLength = 2
                iMass = 0
                iForce = 0
                iTime = 0
                iNumber = 0
            Case enumDerivedUnits.eVolume
                sName = "Volume"
                iLength = 3
                iMass = 0
                iForce = 0
                iTime = 0
                iNumber = 0
            Case enumDerivedUnits.eStress
                sName = "Stress"
                iLength = -2
                iMass = 0
                iForce = 1
                iTime = 0
                iNumber = 0
            Case enumDerivedUnits.eMoment
                sName = "Moment"
                iLength = 1
                iMass = 0
                iForce = 1
                iTime = 0
                iNumber = 0
            Case enumDerivedUnits.eDesity
                sName = "Density"
                iLength = -3
                iMass = 1
                iForce = 0
                iTime = 0
                iNumber = 0
            ' Weight here is force per volume (length^-3), that is, a unit weight such as kN/m^3
            ' rather than a plain force.
            Case enumDerivedUnits.eWeight
                sName = "Weight"
                iLength = -3
                iMass = 0
                iForce = 1
                iTime = 0
                iNumber = 0
            ' A uniformly distributed load is force per length, so kN/m or lbf/ft.
            Case enumDerivedUnits.eUDLoad
                sName = "UDLoad"
                iLength = -1
                iMass = 0
                iForce = 1
                iTime = 0
                iNumber = 0
            Case enumDerivedUnits.eMomentOfInertia
                sName = "MomentOfInertia"
                iLength = 4
                iMass = 0
                iForce = 0
                iTime = 0
                iNumber = 0
            ' Section modulus has the same exponents as volume (length^3), so the two convert
            ' identically.
            Case enumDerivedUnits.eSectionModulus
                sName = "SectionModulus"
                iLength = 3
                iMass = 0
                iForce = 0
                iTime = 0
                iNumber = 0
            ' Percentage and Constant carry only the number exponent, which ConvertAll does not
            ' use; ConvertPercentage scales number units on its own through DefineNumbers.
            Case enumDerivedUnits.ePercentage
                sName = "Percentage"
                iLength = 0
                iMass = 0
                iForce = 0
                iTime = 0
                iNumber = 1
            Case enumDerivedUnits.eConstant
                sName = "Constant"
                iLength = 0
                iMass = 0
                iForce = 0
                iTime = 0
                iNumber = 1
            ' Force times length over time.
            Case enumDerivedUnits.ePower
                ' The time exponent -1 gives no factor in ConvertAll, which converts only length,
                ' mass and force.
                sName = "Power"
                iLength = 1
                iMass = 0
                iForce = 1
                iTime = -1
                iNumber = 0
        End Select

        ' The slot order written here must match the indices that ConvertAll and UnitString read.
        ar(0) = sName
        ar(1) = iLength
        ar(2) = iMass
        ar(3) = iForce
        ar(4) = iTime
        ar(5) = iNumber
    End Sub
    ''' <summary>
    ''' Demonstration that converts 3626 lbf/inch^2 to N/mm^2 and shows the result in a message box.
    ''' Traced: one inch is 0.3048×1000/12 = 25.4 mm, and the length^-2 makes that factor 1/645.16.
    ''' One lbf is 0.453592×32.174049×0.3048 ≈ 4.448 N. So 3626×4.448/645.16 ≈ 25.0, shown as
    ''' "Stress 3626 lbf/inch^2=25.0… N/mm^2". Unlike the rest of the class, it is an instance
    ''' method.
    ''' </summary>
    Public Sub TryAnyUnit()
        Dim ar As Object = Nothing
        ' The input units are FPS units, so they pair with the FPS table; each unit's multiplier
        ' counts against its own system's base unit, so the system passed must be the one the
        ' units belong to.
        Dim InFPS As UnitSystems.UnitSystem = DefineSystemFPS()
        Dim vFPS As UnitSystems.typeFundamentalUnits
        vFPS.lu = UnitSystems.LengthUnits.inch
        vFPS.Mu = UnitSystems.MassUnits.lb
        vFPS.fu = UnitSystems.ForceUnits.lbf
        Dim InSI As UnitSystems.UnitSystem = DefineSystemSI()
        Dim vSI As UnitSystems.typeFundamentalUnits
        vSI.lu = UnitSystems.LengthUnits.mm
        vSI.Mu = UnitSystems.MassUnits.Kg
        vSI.fu = UnitSystems.ForceUnits.N
        ' ConvertAll fills this with input and output code pairs for length, mass and force, and
        ' UnitString then reads them.
        Dim ii() As String = Nothing
        vFPS.val = 3626
        Call getDerivedUnitEquation(UnitSystems.enumDerivedUnits.eStress, ar)
        Call ConvertAll(ar, vFPS, vSI, InFPS, InSI, ii)
        ' Both labels start empty because UnitString appends to them rather than assigning them.
        Dim InStr As String = ""
        Dim OUTS As String = ""
        Call UnitString(ii, ar, InStr, OUTS)
        ' ar(0) holds the quantity name, "Stress" here, set by getDerivedUnitEquation.
        MsgBox(ar(0) & " " & vFPS.val & " " & InStr & "=" & vSI.val & " " & OUTS)
    End Sub
    ''' <summary>
    ''' Builds labels by walking the exponents from force down to length, so stress comes out as
    ''' "N/mm^2". A negative exponent adds "/" and a magnitude above 1 adds "^n". InUnitStr is
    ''' ByRef, so the input label built here reaches the caller.
    ''' </summary>
    Private Shared Sub UnitString(ByVal IOU() As String, ByVal vDU As Object, ByRef InUnitStr As String, ByRef OutUnitStr As String)

        Dim i As New Integer
        Dim l As New Integer
        ' UBound is 5, so i steps through 4, 3, 2 and 1 and the force term is written before the
        ' length term. l points at the first of the dimension's two codes in IOU: 0 for length, 2
        ' for mass and 4 for force.
        For i = UBound(vDU) - 1 To 1 Step -1

            ' Zero exponents are skipped, which matches ConvertAll leaving the IOU slots for those
            ' dimensions unset.
            If vDU(i) <> 0 Then
                If i = 1 Then
                    l = 0
                ElseIf i = 2 Then
                    l = 2
                ElseIf i = 3 Then
                    l = 4
                End If

                ' A negative exponent puts "/" before the code. For density (mass 1, length -3)
                ' this yields "kg" and then "/m^3". Terms are joined with no separator, so a
                ' moment reads "Nmm".
                InUnitStr = InUnitStr & IIf(vDU(i) < 0, "/", "") & Trim(IOU(l))


                ' The magnitude goes into the power because the "/" already carries the sign: -2
                ' becomes "/mm^2", while 1 and -1 add no power.
                Dim xTS As String = IIf(Math.Abs(vDU(i)) > 1, "^" & Math.Abs(vDU(i)), "")

                InUnitStr = InUnitStr & xTS


                ' The output label uses the second code of each pair, the unit converted to.
                OutUnitStr = OutUnitStr & IIf(vDU(i) < 0, "/", "") & Trim(IOU(l + 1))
                Dim yTS As String = IIf(Math.Abs(vDU(i)) > 1, "^" & Math.Abs(vDU(i)), "")

                OutUnitStr = OutUnitStr & yTS
            End If

        Next
        ' Time has no code in IOU, so it is labelled with the literal "s"; an exponent of -2
        ' appends "/s^2" to both labels.
        If vDU(4) <> 0 Then
            InUnitStr = InUnitStr & IIf(vDU(4) < 0, "/", "") & "s"
            Dim xTs As String = IIf(Math.Abs(vDU(4)) > 1, "^" & Math.Abs(vDU(4)), "")
            InUnitStr = InUnitStr & xTs
            OutUnitStr = OutUnitStr & IIf(vDU(4) < 0, "/", "") & "s"
            Dim yTS As String = IIf(Math.Abs(vDU(4)) > 1, "^" & Math.Abs(vDU(4)), "")
            OutUnitStr = OutUnitStr & yTS

        End If
        If vDU(5) <> 0 Then
            InUnitStr = InUnitStr & IIf(vDU(5) < 0, "/", "") & "s"
            Dim xTS As String = IIf(Math.Abs(vDU(5)) > 1, "^" & Math.Abs(vDU(5)), "")
            InUnitStr = InUnitStr & xTS
            OutUnitStr = OutUnitStr & IIf(vDU(5) < 0, "/", "") & "s"
            Dim yTS As String = IIf(Math.Abs(vDU(5)) > 1, "^" & Math.Abs(vDU(5)), "")
            OutUnitStr = OutUnitStr & yTS
        End If

    End Sub
    ''' <summary>
    ''' Works out the factor that turns the input unit combination into the output one. For each
    ''' base dimension with a nonzero exponent it converts a single unit, raises the result to the
    ''' exponent and multiplies it into OutVar.val, then scales the product by the input value. DU
    ''' is only read; OutVar is ByRef and receives the result, and IOU receives the code pairs.
    ''' </summary>
    Private Shared Sub ConvertAll(ByRef DU As Object, ByVal inVar As typeFundamentalUnits, ByRef OutVar As typeFundamentalUnits, ByVal inSys As UnitSystem, ByVal outSys As UnitSystem, ByRef IOU() As String)

        Dim vL As Length
        Dim vM As New Mass
        Dim vF As New Force
        Dim vOL As Length
        Dim vOM As New Mass
        Dim vOF As New Force

        ' Every value starts at 1, so each ConvertSysToSys call returns the size of one input unit
        ' in output units, and the exponent is then applied to that factor.
        vL.value = 1
        vOL.value = 1
        vM.value = 1
        vOM.value = 1
        vF.value = 1
        vOF.value = 1

        vL.Unit = inVar.lu
        vOL.Unit = OutVar.lu
        vM.Unit = inVar.Mu
        vOM.Unit = OutVar.Mu
        vF.Unit = inVar.fu
        vOF.Unit = OutVar.fu

        Dim vLS() As String = Nothing
        Dim vFS() As String = Nothing
        Dim vMS() As String = Nothing
        OutVar.val = 1
        ' IOU is given six slots: code pairs for length in 0–1, mass in 2–3 and force in 4–5.
        ' These are the slots UnitString reads through its l index.
        ReDim Preserve IOU(5)
        If DU(1) <> 0 Then
            vOL = ConvertSysToSys(vL, vOL, inSys, outSys, vLS)
            IOU(0) = vLS(0) : IOU(1) = vLS(1)

            ' For stress converted from inch to mm, vOL.value is 25.4 and the exponent -2 turns it
            ' into a factor of about 0.00155.
            OutVar.val = OutVar.val * (vOL.value ^ DU(1))
        End If
        If DU(2) <> 0 Then
            ' Mass codes go to slots 2 and 3; only the slot positions matter to UnitString,
            ' whatever the local array is called.
            vOM = ConvertSysToSys(vM, vOM, inSys, outSys, vFS)
            IOU(2) = vFS(0) : IOU(3) = vFS(1)

            OutVar.val = OutVar.val * (vOM.value ^ DU(2))
        End If
        If DU(3) <> 0 Then
            vOF = ConvertSysToSys(vF, vOF, inSys, outSys, vMS)
            IOU(4) = vMS(0) : IOU(5) = vMS(1)
            ' For lbf to N the force factor is about 4.448, and an exponent of 1 multiplies it in
            ' directly.
            OutVar.val = OutVar.val * (vOF.value ^ DU(3))
        End If
        ' The input value is applied last, so a row whose length, mass and force exponents are all
        ' zero returns the input value unchanged.
        OutVar.val = inVar.val * OutVar.val

    End Sub
#Region "Define Systems"
    ''' <summary>
    ''' Converting between scales multiplies by the target multiplier and divides by the source
    ''' multiplier, so 0.25 units become 0.25×100/1 = 25 percent, and 5 percent become 5×1000/100 =
    ''' 50 per thousand. Unit and Constant both carry 1, so converting between them leaves a value
    ''' as it is. An unlisted value returns an empty entry with multiplier 0.
    ''' </summary>
    Public Shared Function DefineNumbers(ByVal uNumbers As NumberUnits) As uNumbers
        DefineNumbers = New uNumbers

        Select Case uNumbers
            Case NumberUnits.uni
                DefineNumbers.unName = "Unit"
                DefineNumbers.unCode = "1s"
                DefineNumbers.unMultiplier = 1
            Case NumberUnits.con
                DefineNumbers.unName = "Constant"
                DefineNumbers.unCode = "con"
                DefineNumbers.unMultiplier = 1
            Case NumberUnits.ten
                DefineNumbers.unName = "Ten"
                DefineNumbers.unCode = "10s"
                DefineNumbers.unMultiplier = 10
            Case NumberUnits.pct
                DefineNumbers.unName = "Percent"
                DefineNumbers.unCode = "%"
                DefineNumbers.unMultiplier = 100
            Case NumberUnits.dzn
                DefineNumbers.unName = "Dozen"
                DefineNumbers.unCode = "dz"
                DefineNumbers.unMultiplier = 12
            Case NumberUnits.hun
                DefineNumbers.unName = "Hundred"
                DefineNumbers.unCode = "100s"
                DefineNumbers.unMultiplier = 100
            Case NumberUnits.tho
                DefineNumbers.unName = "Per thousand"
                DefineNumbers.unCode = "%0"
                DefineNumbers.unMultiplier = 1000
            Case NumberUnits.mil
                DefineNumbers.unName = "Million"
                DefineNumbers.unCode = "mil"
                DefineNumbers.unMultiplier = 1000000
        End Select

    End Function

    ''' <summary>
    ''' Gives the number of seconds in one of each unit: 3600 for an hour and 604800 for a week,
    ''' with a month taken as 30 days and a year as 365 days. An unlisted value returns an empty
    ''' entry with multiplier 0.
    ''' </summary>
    Public Shared Function DefineTimes(ByVal uTimes As TimeUnits) As uTimes
        DefineTimes = New uTimes
        Select Case uTimes
            Case TimeUnits.eSecond
                DefineTimes.utName = "second"
                DefineTimes.utCode = "s"
                DefineTimes.utMultiplier = 1
            Case TimeUnits.eMinute
                DefineTimes.utName = "minute"
                DefineTimes.utCode = "min"
                DefineTimes.utMultiplier = 60
            Case TimeUnits.eHour
                DefineTimes.utName = "hour"
                DefineTimes.utCode = "hr"
                DefineTimes.utMultiplier = 60 * 60
            Case TimeUnits.eDay
                DefineTimes.utName = "day"
                DefineTimes.utCode = "d"
                DefineTimes.utMultiplier = 60 * 60 * 24
            Case TimeUnits.eWeek
                DefineTimes.utName = "week"
                DefineTimes.utCode = "wk"
                DefineTimes.utMultiplier = 60 * 60 * 24 * 7
            Case TimeUnits.eMonth
                DefineTimes.utName = "month"
                DefineTimes.utCode = "mo"
                DefineTimes.utMultiplier = 60 * 60 * 24 * 30
            Case TimeUnits.eYear
                DefineTimes.utName = "year"
                DefineTimes.utCode = "yr"
                DefineTimes.utMultiplier = 60 * 60 * 24 * 365
        End Select
    End Function

    ''' <summary>
    ''' The multiplier counts this unit per base force: the newton for SI codes and the poundal for
    ''' FPS codes. So kN is 1/1000 and kgf is 1/9.80665, and lbf is 1/32.174049 because one pound
    ''' force equals 32.174049 poundals. kP carries the same multiplier as kgf, and P carries 1000
    ''' times that.
    ''' </summary>
    Public Shared Function DefineForces(ByVal uForces As ForceUnits) As uForces
        DefineForces = New uForces
        Select Case uForces
            Case ForceUnits.N
                DefineForces.ufName = "Newton"
                DefineForces.ufCode = "N"
                DefineForces.ufMultiplier = 1
            Case ForceUnits.kN
                DefineForces.ufName = "kilo Newton"
                DefineForces.ufCode = "kN"
                DefineForces.ufMultiplier = 1.0 / 1000.0
            Case ForceUnits.Kgf
                DefineForces.ufName = "kilogram force"
                DefineForces.ufCode = "kgf"
                DefineForces.ufMultiplier = 1.0 / 9.80665
            Case ForceUnits.Tf
                DefineForces.ufName = "tonne force"
                DefineForces.ufCode = "tf"
                DefineForces.ufMultiplier = 1.0 / 9.80665 / 1000.0
            Case ForceUnits.P
                DefineForces.ufName = "pond"
                DefineForces.ufCode = "p"
                DefineForces.ufMultiplier = 1000.0 / 9.80665
            Case ForceUnits.kP
                DefineForces.ufName = "kilo pond"
                DefineForces.ufCode = "kp"
                DefineForces.ufMultiplier = 1.0 / 9.80665
            Case ForceUnits.pdl
                DefineForces.ufName = "poundal"
                DefineForces.ufCode = "pdl"
                DefineForces.ufMultiplier = 1
            Case ForceUnits.lbf
                DefineForces.ufName = "pound force"
                DefineForces.ufCode = "lbf"
                DefineForces.ufMultiplier = 1.0 / 32.174049
            Case ForceUnits.tUKf
                DefineForces.ufName = "ton-UK force"
                DefineForces.ufCode = "tUkf"
                DefineForces.ufMultiplier = 1.0 / 32.174049 / 2240.0
            Case ForceUnits.Kipf
                DefineForces.ufName = "kilo pound force"
                DefineForces.ufCode = "kipf"
                DefineForces.ufMultiplier = 1.0 / 32.174049 / 1000.0
        End Select
    End Function

    ''' <summary>
    ''' The multiplier counts this unit per base mass: the kilogram for SI codes and the pound for
    ''' FPS codes. For example, 1000 grams make one kilogram and 1/1000 tonne makes one kilogram.
    ''' </summary>
    Public Shared Function DefineMasses(ByVal uMasses As MassUnits) As uMasses
        DefineMasses = New uMasses
        Select Case uMasses
            Case MassUnits.Kg
                DefineMasses.uMName = "kilogram"
                DefineMasses.uMCode = "kg"
                DefineMasses.uMMultiplier = 1
            Case MassUnits.gm
                DefineMasses.uMName = "gram"
                DefineMasses.uMCode = "gm"
                DefineMasses.uMMultiplier = 1000.0
            Case MassUnits.cg
                DefineMasses.uMName = "centigram"
                DefineMasses.uMCode = "cg"
                DefineMasses.uMMultiplier = 100000.0
            Case MassUnits.qtl
                DefineMasses.uMName = "quintol"
                DefineMasses.uMCode = "qtl"
                DefineMasses.uMMultiplier = 1.0 / 100.0
            Case MassUnits.t
                DefineMasses.uMName = "tonne"
                DefineMasses.uMCode = "t"
                DefineMasses.uMMultiplier = 1.0 / 1000.0
            Case MassUnits.lb
                DefineMasses.uMName = "pound"
                DefineMasses.uMCode = "lb"
                DefineMasses.uMMultiplier = 1.0
            Case MassUnits.kp
                DefineMasses.uMName = "kilo pound"
                DefineMasses.uMCode = "kp"
                DefineMasses.uMMultiplier = 1.0 / 1000.0
        End Select
    End Function

    ''' <summary>
    ''' The multiplier counts this unit per base length: the metre for SI codes and the foot for FPS
    ''' codes. For example mm is 1000, km is 1/1000, inch is 12, yard is 1/3, furlong is 1/660 and
    ''' mile is 1/5280. An unlisted value returns an empty entry with multiplier 0.
    ''' </summary>
    Public Shared Function DefineLengths(ByVal uLengths As LengthUnits) As uLengths
        DefineLengths = New uLengths
        Select Case uLengths
            Case LengthUnits.m
                DefineLengths.uLName = "metre"
                DefineLengths.uLCode = "m"
                DefineLengths.uLMultiplier = 1
            Case LengthUnits.mm
                DefineLengths.uLName = "milli metre"
                DefineLengths.uLCode = "mm"
                DefineLengths.uLMultiplier = 1 * 1000.0
            Case LengthUnits.cm
                DefineLengths.uLName = "centi metre"
                DefineLengths.uLCode = "cm"
                DefineLengths.uLMultiplier = 1 * 100.0
            Case LengthUnits.deci
                DefineLengths.uLName = "deci metre"
                DefineLengths.uLCode = "desi"
                DefineLengths.uLMultiplier = 1 * 10
            Case LengthUnits.deca
                DefineLengths.uLName = "deca metre"
                DefineLengths.uLCode = "deca"
                DefineLengths.uLMultiplier = 1.0 / 10.0
            Case LengthUnits.hm
                DefineLengths.uLName = "Hecta metre"
                DefineLengths.uLCode = "hm"
                DefineLengths.uLMultiplier = 1.0 / 100.0
            Case LengthUnits.km
                DefineLengths.uLName = "Kilo metre"
                DefineLengths.uLCode = "km"
                DefineLengths.uLMultiplier = 1.0 / 1000.0
            Case LengthUnits.ft
                DefineLengths.uLName = "foot"
                DefineLengths.uLCode = "ft"
                DefineLengths.uLMultiplier = 1
            Case LengthUnits.inch
                DefineLengths.uLName = "inch"
                DefineLengths.uLCode = "inch"
                DefineLengths.uLMultiplier = 1 * 12
            Case LengthUnits.yard
                DefineLengths.uLName = "yard"
                DefineLengths.uLCode = "yard"
                DefineLengths.uLMultiplier = 1.0 / 3.0
            Case LengthUnits.fur
                DefineLengths.uLName = "furlong"
                DefineLengths.uLCode = "fur"
                DefineLengths.uLMultiplier = 1.0 / 660.0
            Case LengthUnits.mile
                DefineLengths.uLName = "mile"
                DefineLengths.uLCode = "mile"
                DefineLengths.uLMultiplier = 1.0 / 5280.0
        End Select
    End Function

    ''' <summary>
    ''' uSysID 0 matches the SI row of GetUnitSystem and the inSystem 0 filter. The length and mass
    ''' equivalents are 1, so when SI is one side of a ConvertSysToSys call, its SI equivalents
    ''' leave the value unchanged.
    ''' </summary>
    Public Shared Function DefineSystemSI() As UnitSystem

        Dim us As UnitSystems.UnitSystem
        us.uSysID = 0
        ' The structure's arrays are created here before any slot is assigned.
        ReDim us.uUnit(3)
        ReDim us.uName(3)
        ReDim us.uCode(3)
        ReDim us.uValue(3)
        ReDim us.uSIEquivalent(3)

        us.uSysName = "SI"

        us.uUnit(0) = "length"
        us.uName(0) = "metre"
        us.uCode(0) = "m"
        us.uValue(0) = 1
        us.uSIEquivalent(0) = 1

        us.uUnit(1) = "mass"
        us.uName(1) = "kilogram"
        us.uCode(1) = "kg"
        us.uValue(1) = 1
        us.uSIEquivalent(1) = 1

        us.uUnit(2) = "time"
        us.uName(2) = "seconds"
        us.uCode(2) = "s"
        us.uValue(2) = 1
        us.uSIEquivalent(2) = 1

        us.uUnit(3) = "force"
        us.uName(3) = "Newton"
        us.uCode(3) = "N"
        us.uValue(3) = 1
        us.uSIEquivalent(3) = 9.80665
        Return us

    End Function

    ''' <summary>
    ''' Declares the foot and the pound as base units, with SI equivalents 0.3048 m and 0.453592 kg.
    ''' Slots 0 and 1 are the only slots any ConvertSysToSys overload reads. uSysID 1 matches the
    ''' FPS row of GetUnitSystem.
    ''' </summary>
    Public Shared Function DefineSystemFPS() As UnitSystem
        Dim us As UnitSystem

        ReDim us.uUnit(3)
        ReDim us.uName(3)
        ReDim us.uCode(3)
        ReDim us.uValue(3)
        ReDim us.uSIEquivalent(3)

        us.uSysID = 1
        us.uSysName = "FPS"

        us.uUnit(0) = "length"
        us.uName(0) = "foot"
        us.uCode(0) = "ft"
        us.uValue(0) = 1
        us.uSIEquivalent(0) = 0.3048

        us.uUnit(1) = "mass"
        us.uName(1) = "pound"
        us.uCode(1) = "lb"
        us.uValue(1) = 1
        us.uSIEquivalent(1) = 0.453592

        us.uUnit(2) = "time"
        us.uName(2) = "seconds"
        us.uCode(2) = "s"
        us.uValue(2) = 1
        us.uSIEquivalent(2) = 1

        us.uUnit(3) = "force"
        us.uName(3) = "poundal"
        us.uCode(3) = "pdl"
        us.uValue(3) = 1
        us.uSIEquivalent(3) = 32.174049

        Return us
    End Function

#End Region

#Region "Overload Functions"
    ''' <summary>
    ''' A length value with its unit; the convert functions put the output unit code into
    ''' UnitString.
    ''' </summary>
    Public Structure Length
        Dim Unit As LengthUnits
        Dim value As Double
        Dim UnitString As String
    End Structure
    ''' <summary>
    ''' Converts inVar.value into OutVar's unit; OutVar supplies only the target unit, and its value
    ''' is overwritten. The system names pick the formula. Across systems the value passes through
    ''' each side's base unit and its SI equivalent; within one system it is a plain ratio of
    ''' multipliers, so 2 m to mm is 2×1000/1 = 2000.
    ''' </summary>
    Private Shared Function ConvertSysToSys(ByVal inVar As Length, ByVal OutVar As Length, ByVal inSys As UnitSystem, ByVal outSys As UnitSystem, ByRef IOU() As String) As Length
        ConvertSysToSys = New Length
        Dim vil As UnitSystems.uLengths
        Dim vol As UnitSystems.uLengths

        vil = DefineLengths(inVar.Unit)
        vol = DefineLengths(OutVar.Unit)

        ' From SI to FPS, for example 1 m to ft: 1×1/1/0.3048×1 ≈ 3.2808.
        If Trim(inSys.uSysName) = "SI" And Trim(outSys.uSysName) = "FPS" Then
            OutVar.value = inVar.value * inSys.uSIEquivalent(0) / vil.uLMultiplier _
                                        / outSys.uSIEquivalent(0) * vol.uLMultiplier
        ElseIf Trim(inSys.uSysName) = "FPS" And Trim(outSys.uSysName) = "SI" Then
            ' From FPS to SI, for example 1 inch to mm: 1×0.3048×1000×1/12 = 25.4; the SI side's
            ' equivalent of 1 leaves the metre-based result as it is.
            OutVar.value = inVar.value * inSys.uSIEquivalent(0) * vol.uLMultiplier _
                                        * outSys.uSIEquivalent(0) / vil.uLMultiplier
        Else
            ' This branch also runs when both sides name the same system or when either name is
            ' neither "SI" nor "FPS"; the SI equivalents then play no part.
            OutVar.value = inVar.value * vol.uLMultiplier / vil.uLMultiplier
        End If

        ' IOU is ByRef and is replaced by a new two-slot array holding the input code and then the
        ' output code; ConvertAll copies these into its six-slot array.
        ReDim IOU(1)
        IOU(0) = Trim(vil.uLCode)
        IOU(1) = Trim(vol.uLCode)


        Return OutVar
    End Function

    Public Structure Mass
        Dim Unit As MassUnits
        Dim value As Double
        Dim UnitString As String
    End Structure
    ''' <summary>
    ''' Same scheme as the length overload, using mass slot 1 of each system: 1 kg to lb gives
    ''' 1×1/1/0.453592×1 ≈ 2.2046, and 1 lb to kg gives 0.453592.
    ''' </summary>
    Private Shared Function ConvertSysToSys(ByVal InMass As Mass, ByVal OutMass As Mass, ByVal inSys As UnitSystem, ByVal outSys As UnitSystem, ByRef IOU() As String) As Mass
        ConvertSysToSys = New Mass
        Dim vim As UnitSystems.uMasses
        Dim vom As UnitSystems.uMasses

        vim = DefineMasses(InMass.Unit)
        vom = DefineMasses(OutMass.Unit)

        If Trim(inSys.uSysName) = "SI" And Trim(outSys.uSysName) = "FPS" Then
            OutMass.value = InMass.value * inSys.uSIEquivalent(1) / vim.uMMultiplier _
                                        / outSys.uSIEquivalent(1) * vom.uMMultiplier
        ElseIf Trim(inSys.uSysName) = "FPS" And Trim(outSys.uSysName) = "SI" Then
            OutMass.value = InMass.value * inSys.uSIEquivalent(1) * vom.uMMultiplier _
                                        * outSys.uSIEquivalent(1) / vim.uMMultiplier
        Else
            OutMass.value = InMass.value * vom.uMMultiplier / vim.uMMultiplier
        End If

        ReDim IOU(1)
        IOU(0) = vim.uMCode
        IOU(1) = vom.uMCode

        Return OutMass
    End Function

    ''' <summary>
    ''' Across systems, force is converted as mass times acceleration rather than through the
    ''' systems' force slot. The mass equivalents in slot 1 carry pounds to kilograms, and the
    ''' nested Acceleration call converts one foot to metres, or the reverse, for the length part of
    ''' ft/s² and m/s². Within one system it is a plain multiplier ratio.
    ''' </summary>
    Private Shared Function ConvertSysToSys(ByVal inForce As Force, ByVal outForce As Force, ByVal inSys As UnitSystem, ByVal outSys As UnitSystem, ByRef IOU() As String) As Force
        ConvertSysToSys = New Force
        Dim inAcc, outAcc As Acceleration
        Dim vif As UnitSystems.uForces = DefineForces(inForce.Unit)
        Dim vof As UnitSystems.uForces = DefineForces(outForce.Unit)
        inAcc = New Acceleration
        outAcc = New Acceleration

        If Trim(inSys.uSysName) = "SI" And Trim(outSys.uSysName) = "FPS" Then
            inAcc.value = 1
            inAcc.lengthUnit = LengthUnits.m
            inAcc.timeUnit = "s"
            outAcc.value = 1
            outAcc.lengthUnit = LengthUnits.ft
            outAcc.timeUnit = "s"
            ' SI to FPS, for example 1 N to lbf: 1×1/1/0.453592×(1/32.174049)×3.2808 ≈ 0.2248.
            outForce.value = inForce.value * inSys.uSIEquivalent(1) / vif.ufMultiplier _
                                        / outSys.uSIEquivalent(1) * vof.ufMultiplier _
                                        * ConvertSysToSys(inAcc, outAcc, inSys, outSys, IOU).value
        ElseIf Trim(inSys.uSysName) = "FPS" And Trim(outSys.uSysName) = "SI" Then
            inAcc.value = 1
            inAcc.lengthUnit = LengthUnits.ft
            inAcc.timeUnit = "s"
            outAcc.value = 1
            outAcc.lengthUnit = LengthUnits.m
            outAcc.timeUnit = "s"
            ' FPS to SI, for example 1 lbf to N: 1×0.453592×1×1/(1/32.174049)×0.3048 ≈ 4.448.
            outForce.value = inForce.value * inSys.uSIEquivalent(1) * vof.ufMultiplier _
                                        * outSys.uSIEquivalent(1) / vif.ufMultiplier _
                                        * ConvertSysToSys(inAcc, outAcc, inSys, outSys, IOU).value
        Else
            ' Within one system, 5 kN to N is 5×1/(1/1000) = 5000.
            outForce.value = inForce.value * vof.ufMultiplier / vif.ufMultiplier
        End If

        ' The force codes are written after the nested call, so the array returned holds
        ' lbf/N-style codes.
        ReDim IOU(1)
        IOU(0) = Trim(vif.ufCode)
        IOU(1) = Trim(vof.ufCode)

        Return outForce
    End Function

    ''' <summary>
    ''' timeUnit is stored as text and takes no part in the conversion.
    ''' </summary>
    Public Structure Acceleration
        Dim lengthUnit As LengthUnits
        Dim timeUnit As String
        Dim value As Double
        Dim UnitString As String
    End Structure
    ''' <summary>
    ''' Converts only the length part of an acceleration through the Length overload, so the time
    ''' unit never scales the value. IOU is ByVal here, so the ReDim inside the Length overload
    ''' rebinds only this local copy, and the caller's array is left as it was.
    ''' </summary>
    Private Shared Function ConvertSysToSys(ByVal inVar As Acceleration, ByVal OutVar As Acceleration, ByVal inSys As UnitSystem, ByVal outSys As UnitSystem, ByVal IOU() As String) As Acceleration
        ConvertSysToSys = New Acceleration
        Dim vil As New Length
        Dim vol As New Length

        vil.Unit = inVar.lengthUnit
        vil.value = inVar.value
        vol.Unit = OutVar.lengthUnit
        vol.value = OutVar.value

        vol = ConvertSysToSys(vil, vol, inSys, outSys, IOU)
        OutVar.value = vol.value
        OutVar.lengthUnit = vol.Unit

        Return OutVar
    End Function

    ''' <summary>
    ''' Each side's system is chosen from its unit code, with values above 20 taken as FPS.
    ''' ConvertLength(1, inch, mm) pairs inch with FPS and mm with SI and returns 25.4 with
    ''' UnitString "mm".
    ''' </summary>
    Public Shared Function ConvertLength(ByVal value As Double, ByVal inLengthUnits As LengthUnits, ByVal outLengthUnits As LengthUnits) As Length
        Dim inLength, outLength As New Length
        Dim inUnitSystem, outUnitSystem As New UnitSystem

        If inLengthUnits > 20 Then
            inUnitSystem = DefineSystemFPS()
        Else
            inUnitSystem = DefineSystemSI()
        End If
        If outLengthUnits > 20 Then
            outUnitSystem = DefineSystemFPS()
        Else
            outUnitSystem = DefineSystemSI()
        End If

        inLength.value = value
        inLength.Unit = inLengthUnits
        outLength.Unit = outLengthUnits

        Return ConvertLength(inLength, outLength, inUnitSystem, outUnitSystem)
    End Function
    ''' <summary>
    ''' The caller supplies the systems, and each must be the one its unit belongs to, because
    ''' multipliers count against that system's base unit.
    ''' </summary>
    Public Shared Function ConvertLength(ByVal value As Double, ByVal inLengthUnits As LengthUnits, ByVal outLengthUnits As LengthUnits, ByVal inUnitSystem As _
                                                       UnitSystem, ByVal outUnitSystem As UnitSystem) As Length
        Dim inLength, outLength As New Length

        inLength.value = value
        inLength.Unit = inLengthUnits
        outLength.Unit = outLengthUnits

        Return ConvertLength(inLength, outLength, inUnitSystem, outUnitSystem)
    End Function
    ''' <summary>
    ''' Puts the length into the fundamental-unit carrier, uses the length^1 row, and returns the
    ''' converted value, the output unit and the output label that UnitString builds.
    ''' </summary>
    Private Shared Function ConvertLength(ByVal inLength As Length, ByVal outLength As Length, ByVal inUnitSystem As _
                                             UnitSystem, ByVal outUnitSystem As UnitSystem) As Length

        Dim DU As Object = Nothing
        Dim IOU() As String = Nothing
        Dim vString As String = ""
        Dim oString As String = ""
        Dim inVar As New typeFundamentalUnits
        Dim oUVar As New typeFundamentalUnits
        inVar.val = inLength.value
        inVar.lu = inLength.Unit
        oUVar.lu = outLength.Unit

        Call getDerivedUnitEquation(enumDerivedUnits.eLength, DU)
        Call ConvertAll(DU, inVar, oUVar, inUnitSystem, outUnitSystem, IOU)

        Call UnitString(IOU, DU, vString, oString)
        ConvertLength.value = oUVar.val
        ConvertLength.Unit = oUVar.lu
        ConvertLength.UnitString = oString

    End Function

    Public Structure Force
        Dim Unit As ForceUnits
        Dim value As Double
        Dim UnitString As String
    End Structure
    ''' <summary>
    ''' Systems are chosen from the force unit codes. Length is set to metres on both sides because
    ''' the force row has length exponent 0, so the length units play no part. ConvertForce(1, lbf,
    ''' N) gives about 4.448 with UnitString "N".
    ''' </summary>
    Public Shared Function ConvertForce(ByVal value As Double, ByVal inForceUnit As ForceUnits, ByVal outForceUnit As ForceUnits) As Force
        Dim inLength, outLength As Length
        Dim inUnitSystem, outUnitSystem As New UnitSystem
        Dim inForce, outForce As New Force
        If inForceUnit > 20 Then
            inUnitSystem = DefineSystemFPS()
        Else
            inUnitSystem = DefineSystemSI()
        End If
        If outForceUnit > 20 Then
            outUnitSystem = DefineSystemFPS()
        Else
            outUnitSystem = DefineSystemSI()
        End If
        inForce.value = value
        inForce.Unit = inForceUnit
        outForce.Unit = outForceUnit

        inLength.Unit = LengthUnits.m
        outLength.Unit = LengthUnits.m

        Return ConvertForce(inForce, outForce, inLength, outLength, inUnitSystem, outUnitSystem)
    End Function
    ''' <summary>
    ''' The length arguments are copied into the carrier, but with the force row's length exponent
    ''' of 0 they do not change the result.
    ''' </summary>
    Public Shared Function ConvertForce(ByVal inForce As Force, ByVal outForce As Force, ByVal inLength As _
                                        Length, ByVal outLength As Length, ByVal inUnitSystem As UnitSystem, _
                                        ByVal outUnitSystem As UnitSystem) As Force
        Dim DU As Object = Nothing
        Dim IOU() As String = Nothing
        Dim vString As String = ""
        Dim oString As String = ""
        Dim inVar As New typeFundamentalUnits
        Dim oUVar As New typeFundamentalUnits
        inVar.val = inForce.value
        inVar.lu = inLength.Unit
        inVar.fu = inForce.Unit
        oUVar.lu = outLength.Unit
        oUVar.fu = outForce.Unit
        Call getDerivedUnitEquation(enumDerivedUnits.eForce, DU)
        Call ConvertAll(DU, inVar, oUVar, inUnitSystem, outUnitSystem, IOU)

        Call UnitString(IOU, DU, vString, oString)
        ConvertForce.value = oUVar.val
        ConvertForce.Unit = oUVar.fu
        ConvertForce.UnitString = oString

    End Function

    Public Structure Stress
        Dim UnitForce As ForceUnits
        Dim UnitLength As LengthUnits
        Dim value As Double
        Dim UnitString As String
    End Structure
    ''' <summary>
    ''' Each side's system is chosen from the unit codes before delegating to the four-argument
    ''' overload.
    ''' </summary>
    Public Shared Function ConvertStress(ByVal value As Double, ByVal inForceUnits As ForceUnits, ByVal inLengthUnits _
                                 As LengthUnits, ByVal outForceUnits As ForceUnits, ByVal outLengthUnits As LengthUnits) As Stress
        Dim inUnitSystem, outUnitSystem As New UnitSystem
        Dim inStress, outStress As New Stress
        If inForceUnits > 20 Then
            inUnitSystem = DefineSystemFPS()
        Else
            inUnitSystem = DefineSystemSI()
        End If
        If outForceUnits > 20 Then
            outUnitSystem = DefineSystemFPS()
        Else
            outUnitSystem = DefineSystemSI()
        End If
        ' These length checks run after the force checks and overwrite both systems, so with mixed
        ' inputs the length unit decides; kN combined with inch, for example, is treated as FPS.
        If inLengthUnits > 20 Then
            inUnitSystem = DefineSystemFPS()
        Else
            inUnitSystem = DefineSystemSI()
        End If
        If outLengthUnits > 20 Then
            outUnitSystem = DefineSystemFPS()
        Else
            outUnitSystem = DefineSystemSI()
        End If

        inStress.value = value
        inStress.UnitLength = inLengthUnits
        inStress.UnitForce = inForceUnits
        outStress.UnitLength = outLengthUnits
        outStress.UnitForce = outForceUnits

        Return ConvertStress(inStress, outStress, inUnitSystem, outUnitSystem)
    End Function
    ''' <summary>
    ''' The caller supplies the systems instead of having them inferred from the unit codes.
    ''' </summary>
    Public Shared Function ConvertStress(ByVal value As Double, ByVal inForceUnits As ForceUnits, ByVal inLengthUnits _
                                         As LengthUnits, ByVal outForceUnits As ForceUnits, ByVal outLengthUnits As _
                                         LengthUnits, ByVal inUnitSystem As UnitSystem, ByVal outUnitSystem As UnitSystem) As Stress
        Dim inStress, outStress As New Stress
        inStress.value = value
        inStress.UnitLength = inLengthUnits
        inStress.UnitForce = inForceUnits
        outStress.UnitLength = outLengthUnits
        outStress.UnitForce = outForceUnits

        Return ConvertStress(inStress, outStress, inUnitSystem, outUnitSystem)
    End Function
    ''' <summary>
    ''' Mass is set to kg on both sides, but the stress row has mass exponent 0, so it does not
    ''' affect the value. For example, 1 N/mm^2 to kN/m^2 within SI: mm to m is 1/1000, and the -2
    ''' exponent turns that into 1e6; N to kN is 1/1000. The result is 1000, labelled "kN/m^2".
    ''' </summary>
    Public Shared Function ConvertStress(ByVal inStress As Stress, ByVal outStress As Stress, _
                                        ByVal inUnitSystem As UnitSystem, ByVal outUnitSystem As UnitSystem) As Stress
        Dim DU As Object = Nothing
        Dim IOU() As String = Nothing
        Dim vString As String = ""
        Dim oString As String = ""
        Dim inVar As New typeFundamentalUnits
        Dim oUVar As New typeFundamentalUnits
        inVar.val = inStress.value
        inVar.lu = inStress.UnitLength
        inVar.Mu = MassUnits.Kg
        inVar.fu = inStress.UnitForce

        oUVar.lu = outStress.UnitLength
        oUVar.Mu = MassUnits.Kg
        oUVar.fu = outStress.UnitForce

        Call getDerivedUnitEquation(enumDerivedUnits.eStress, DU)
        Call ConvertAll(DU, inVar, oUVar, inUnitSystem, outUnitSystem, IOU)
        Call UnitString(IOU, DU, vString, oString)
        ConvertStress.value = oUVar.val
        ConvertStress.UnitForce = oUVar.fu
        ConvertStress.UnitLength = oUVar.lu
        ConvertStress.UnitString = oString
    End Function

    Public Structure Weight
        Dim UnitForce As ForceUnits
        Dim UnitLength As LengthUnits
        Dim value As Double
        Dim UnitString As String
    End Structure
    Public Shared Function ConvertWeight(ByVal value As Double, ByVal inForceUnits As ForceUnits, ByVal inLengthUnits _
                                 As LengthUnits, ByVal outForceUnits As ForceUnits, ByVal outLengthUnits As LengthUnits, ByVal inUnitSystem As UnitSystem, ByVal outUnitSystem As UnitSystem) As Weight
        Dim inWeight, outWeight As New Weight
        inWeight.value = value
        inWeight.UnitLength = inLengthUnits
        inWeight.UnitForce = inForceUnits
        outWeight.UnitLength = outLengthUnits
        outWeight.UnitForce = outForceUnits

        Return ConvertWeight(inWeight, outWeight, inUnitSystem, outUnitSystem)
    End Function
    ''' <summary>
    ''' Uses the unit-weight row, force over length^3. For example, 1 kN/m^3 to N/mm^3: the force
    ''' factor is 1000, and 1000 mm per m to the power -3 gives 1e-9, so the result is 1e-6,
    ''' labelled "N/mm^3".
    ''' </summary>
    Public Shared Function ConvertWeight(ByVal inWeight As Weight, ByVal outWeight As Weight, ByVal inUnitSystem As UnitSystem, ByVal outUnitSystem As UnitSystem) As Weight
        Dim DU As Object = Nothing
        Dim IOU() As String = Nothing
        Dim vString As String = ""
        Dim oString As String = ""
        Dim inVar As New typeFundamentalUnits
        Dim oUVar As New typeFundamentalUnits
        inVar.val = inWeight.value
        inVar.lu = inWeight.UnitLength
        inVar.Mu = MassUnits.Kg
        inVar.fu = inWeight.UnitForce

        oUVar.lu = outWeight.UnitLength
        oUVar.Mu = MassUnits.Kg
        oUVar.fu = outWeight.UnitForce
        Call getDerivedUnitEquation(enumDerivedUnits.eWeight, DU)
        Call ConvertAll(DU, inVar, oUVar, inUnitSystem, outUnitSystem, IOU)
        Call UnitString(IOU, DU, vString, oString)
        ConvertWeight.value = oUVar.val
        ConvertWeight.UnitForce = oUVar.fu
        ConvertWeight.UnitLength = oUVar.lu
        ConvertWeight.UnitString = oString
    End Function

    Public Structure Area
        Dim Unit As LengthUnits
        Dim value As Double
        Dim UnitString As String
    End Structure
    Public Shared Function ConvertArea(ByVal value As Double, ByVal inLengthUnits _
                                 As LengthUnits, ByVal outLengthUnits As LengthUnits, ByVal inUnitSystem As UnitSystem, ByVal outUnitSystem As UnitSystem) As Area
        Dim inArea, outArea As New Area
        inArea.value = value
        inArea.Unit = inLengthUnits
        outArea.Unit = outLengthUnits

        Return ConvertArea(inArea, outArea, inUnitSystem, outUnitSystem)
    End Function
    ''' <summary>
    ''' Length^2 row: 1 m^2 to mm^2 is 1000^2 = 1e6, labelled "mm^2".
    ''' </summary>
    Public Shared Function ConvertArea(ByVal inArea As Area, ByVal outArea As Area, _
                                                ByVal inUnitSystem As UnitSystem, ByVal outUnitSystem As UnitSystem) As Area
        Dim DU() As Object = Nothing
        Dim IOU() As String = Nothing
        Dim vString As String = ""
        Dim oString As String = ""
        Dim inVar As New typeFundamentalUnits
        Dim oUVar As New typeFundamentalUnits
        inVar.val = inArea.value
        inVar.lu = inArea.Unit

        oUVar.lu = outArea.Unit

        Call getDerivedUnitEquation(enumDerivedUnits.eArea, DU)
        Call ConvertAll(DU, inVar, oUVar, inUnitSystem, outUnitSystem, IOU)
        Call UnitString(IOU, DU, vString, oString)
        ConvertArea.value = oUVar.val
        ConvertArea.Unit = oUVar.lu
        ConvertArea.UnitString = oString
    End Function

    Public Structure Volume
        Dim Unit As LengthUnits
        Dim value As Double
        Dim UnitString As String
    End Structure
    Public Shared Function ConvertVolume(ByVal value As Double, ByVal inLengthUnits _
                               As LengthUnits, ByVal outLengthUnits As LengthUnits, ByVal inUnitSystem As UnitSystem, ByVal outUnitSystem As UnitSystem) As Volume
        Dim inVolume, outVolume As New Volume
        inVolume.value = value
        inVolume.Unit = inLengthUnits
        outVolume.Unit = outLengthUnits

        Return ConvertVolume(inVolume, outVolume, inUnitSystem, outUnitSystem)
    End Function
    ''' <summary>
    ''' Length^3 row: 1 ft^3 to inch^3 is 12^3 = 1728, labelled "inch^3".
    ''' </summary>
    Public Shared Function ConvertVolume(ByVal inVolume As Volume, ByVal outVolume As Volume, _
                                              ByVal inUnitSystem As UnitSystem, ByVal outUnitSystem As UnitSystem) As Volume
        Dim DU As Object = Nothing
        Dim IOU() As String = Nothing
        Dim vString As String = ""
        Dim oString As String = ""
        Dim inVar As New typeFundamentalUnits
        Dim oUVar As New typeFundamentalUnits
        inVar.val = inVolume.value
        inVar.lu = inVolume.Unit

        oUVar.lu = outVolume.Unit
        Call getDerivedUnitEquation(enumDerivedUnits.eVolume, DU)
        Call ConvertAll(DU, inVar, oUVar, inUnitSystem, outUnitSystem, IOU)
        Call UnitString(IOU, DU, vString, oString)
        ConvertVolume.value = oUVar.val
        ConvertVolume.Unit = oUVar.lu
        ConvertVolume.UnitString = oString
    End Function

    Public Structure MomentOfInertia
        Dim LenghtUnit As LengthUnits
        Dim value As Double
        Dim UnitString As String
    End Structure
    Public Shared Function ConvertMomentOfInertia(ByVal value As Double, ByVal inLengthUnits As LengthUnits, ByVal outLengthUnits As LengthUnits, ByVal inUnitSystem As _
                                UnitSystem, ByVal outUnitSystem As UnitSystem) As MomentOfInertia
        Dim inMomentOfInertia, outMomentOfInertia As New MomentOfInertia

        inMomentOfInertia.value = value
        inMomentOfInertia.LenghtUnit = inLengthUnits
        outMomentOfInertia.LenghtUnit = outLengthUnits

        Return ConvertMomentOfInertia(inMomentOfInertia, outMomentOfInertia, inUnitSystem, outUnitSystem)
    End Function
    ''' <summary>
    ''' Length^4 row: 1 inch^4 to mm^4 across systems is 25.4^4 ≈ 416231, labelled "mm^4".
    ''' </summary>
    Public Shared Function ConvertMomentOfInertia(ByVal inMomentOfInertia As MomentOfInertia, ByVal outMomentOfInertia As MomentOfInertia, _
                                                ByVal inUnitSystem As UnitSystem, ByVal outUnitSystem As UnitSystem) As MomentOfInertia
        Dim DU As Object = Nothing
        Dim IOU() As String = Nothing
        Dim vString As String = ""
        Dim oString As String = ""
        Dim inVar As New typeFundamentalUnits
        Dim oUVar As New typeFundamentalUnits
        inVar.val = inMomentOfInertia.value
        inVar.lu = inMomentOfInertia.LenghtUnit


        oUVar.lu = outMomentOfInertia.LenghtUnit


        Call getDerivedUnitEquation(enumDerivedUnits.eMomentOfInertia, DU)
        Call ConvertAll(DU, inVar, oUVar, inUnitSystem, outUnitSystem, IOU)
        Call UnitString(IOU, DU, vString, oString)
        ConvertMomentOfInertia.value = oUVar.val
        ConvertMomentOfInertia.LenghtUnit = oUVar.lu
        ConvertMomentOfInertia.UnitString = oString
    End Function

    Public Structure UDLoad
        Dim Force As ForceUnits
        Dim Length As LengthUnits
        Dim value As Double
        Dim UnitString As String
    End Structure
    Public Shared Function ConvertUDLoad(ByVal value As Double, ByVal inForceUnit As ForceUnits, ByVal inLengthUnits As LengthUnits, ByVal outForceUnit As ForceUnits, _
                                                ByVal outLengthUnits As LengthUnits, ByVal inUnitSystem As UnitSystem, ByVal outUnitSystem As UnitSystem) As UDLoad
        Dim inUDLoad, outUDLoad As New UDLoad

        inUDLoad.value = value
        inUDLoad.Length = inLengthUnits
        inUDLoad.Force = inForceUnit
        outUDLoad.Length = outLengthUnits
        outUDLoad.Force = outForceUnit

        Return ConvertUDLoad(inUDLoad, outUDLoad, inUnitSystem, outUnitSystem)
    End Function
    ''' <summary>
    ''' Force per length: 1 kN/m to N/mm is 1000×1000^-1 = 1, labelled "N/mm".
    ''' </summary>
    Public Shared Function ConvertUDLoad(ByVal inUDLoad As UDLoad, ByVal outUDLoad As UDLoad, _
                                                ByVal inUnitSystem As UnitSystem, ByVal outUnitSystem As UnitSystem) As UDLoad
        Dim DU As Object = Nothing
        Dim IOU() As String = Nothing
        Dim vString As String = ""
        Dim oString As String = ""
        Dim inVar As New typeFundamentalUnits
        Dim oUVar As New typeFundamentalUnits
        inVar.val = inUDLoad.value
        inVar.lu = inUDLoad.Length
        inVar.fu = inUDLoad.Force

        oUVar.lu = outUDLoad.Length
        oUVar.fu = outUDLoad.Force

        Call getDerivedUnitEquation(enumDerivedUnits.eUDLoad, DU)
        Call ConvertAll(DU, inVar, oUVar, inUnitSystem, outUnitSystem, IOU)
        Call UnitString(IOU, DU, vString, oString)
        ConvertUDLoad.value = oUVar.val
        ConvertUDLoad.Force = oUVar.fu
        ConvertUDLoad.Length = oUVar.lu
        ConvertUDLoad.UnitString = oString
    End Function

    Public Structure Moment
        Dim ForceUnit As ForceUnits
        Dim LengthUnit As LengthUnits
        Dim value As Double
        Dim UnitString As String
    End Structure
    Public Shared Function ConvertMoment(ByVal value As Double, ByVal inForceUnit As ForceUnits, ByVal inLengthUnits As LengthUnits, ByVal outForceUnit As ForceUnits, _
                                                ByVal outLengthUnits As LengthUnits, ByVal inUnitSystem As UnitSystem, ByVal outUnitSystem As UnitSystem) As Moment
        Dim inMoment, outMoment As New Moment

        inMoment.value = value
        inMoment.LengthUnit = inLengthUnits
        inMoment.ForceUnit = inForceUnit
        outMoment.LengthUnit = outLengthUnits
        outMoment.ForceUnit = outForceUnit

        Return ConvertMoment(inMoment, outMoment, inUnitSystem, outUnitSystem)
    End Function
    ''' <summary>
    ''' Force times length: 1 kN m to N mm is 1000×1000 = 1e6. UnitString joins the codes with no
    ''' separator, so the label is "Nmm".
    ''' </summary>
    Public Shared Function ConvertMoment(ByVal inMoment As Moment, ByVal outMoment As Moment, _
                                               ByVal inUnitSystem As UnitSystem, ByVal outUnitSystem As UnitSystem) As Moment
        Dim DU As Object = Nothing
        Dim IOU() As String = Nothing
        Dim vString As String = ""
        Dim oString As String = ""
        Dim inVar As New typeFundamentalUnits
        Dim oUVar As New typeFundamentalUnits
        inVar.val = inMoment.value
        inVar.lu = inMoment.LengthUnit
        inVar.fu = inMoment.ForceUnit

        oUVar.lu = outMoment.LengthUnit
        oUVar.fu = outMoment.ForceUnit

        Call getDerivedUnitEquation(enumDerivedUnits.eMoment, DU)
        Call ConvertAll(DU, inVar, oUVar, inUnitSystem, outUnitSystem, IOU)
        Call UnitString(IOU, DU, vString, oString)
        ConvertMoment.value = oUVar.val
        ConvertMoment.ForceUnit = oUVar.fu
        ConvertMoment.LengthUnit = oUVar.lu
        ConvertMoment.UnitString = oString
    End Function

    Public Structure Percentage
        Dim NumberUnit As NumberUnits
        Dim value As Double
        Dim UnitString As String
    End Structure
    ''' <summary>
    ''' Number scales belong to no unit system, so this path skips ConvertAll and scales through
    ''' DefineNumbers alone.
    ''' </summary>
    Public Shared Function ConvertPercentage(ByVal value As Double, ByVal inNumberUnit As NumberUnits, ByVal _
                                    outNumberUnit As NumberUnits) As Percentage
        Dim inPercentage, outPercentage As New Percentage

        inPercentage.value = value
        inPercentage.NumberUnit = inNumberUnit
        outPercentage.NumberUnit = outNumberUnit

        Return ConvertPercentage(inPercentage, outPercentage)
    End Function
    Private Shared Function ConvertPercentage(ByVal inPercentage As Percentage, ByVal outPercentage As Percentage) As Percentage
        Dim vpc As New Percentage
        Dim vin As uNumbers = DefineNumbers(inPercentage.NumberUnit)
        Dim vout As uNumbers = DefineNumbers(outPercentage.NumberUnit)
        ' 5 percent to per thousand is 5×1000/100 = 50.
        vpc.value = inPercentage.value * vout.unMultiplier / vin.unMultiplier
        vpc.UnitString = Trim(vin.unCode)
        vpc.NumberUnit = outPercentage.NumberUnit

        ' This overwrites the input code set just above, so the returned label is the output code.
        vpc.UnitString = Trim(vout.unCode)
        Return vpc
    End Function
    ''' <summary>
    ''' inVar is ByVal, so setting its unit and label changes only the local copy; inNumUnit
    ''' overrides whatever unit inVar carried. The result is built from opc and the output code.
    ''' </summary>
    Public Shared Function ConvertPercentage(ByVal inVar As Percentage, ByVal inNumUnit As NumberUnits, _
                                         ByVal outNumUnit As NumberUnits) As Percentage
        inVar.NumberUnit = inNumUnit
        Dim opc As New Percentage

        Dim vin As uNumbers
        Dim vout As uNumbers
        opc.NumberUnit = outNumUnit
        vin = DefineNumbers(inVar.NumberUnit)
        vout = DefineNumbers(opc.NumberUnit)
        opc.value = inVar.value * vout.unMultiplier / vin.unMultiplier
        inVar.UnitString = Trim(vin.unCode)
        ConvertPercentage.NumberUnit = outNumUnit
        ConvertPercentage.UnitString = Trim(vout.unCode)
        ConvertPercentage.value = opc.value
    End Function

    Public Structure Density
        Dim Mass As MassUnits
        Dim Length As LengthUnits
        Dim value As Double
        Dim UnitString As String
    End Structure
    ''' <summary>
    ''' As in ConvertStress, the length checks run last and decide the systems.
    ''' </summary>
    Public Shared Function ConvertDensity(ByVal value As Double, ByVal inMassUnits As MassUnits, ByVal inLengthUnits _
                                 As LengthUnits, ByVal outMassUnits As MassUnits, ByVal outLengthUnits As LengthUnits) As Density
        Dim inUnitSystem, outUnitSystem As New UnitSystem
        Dim inDensity, outDensity As New Density
        If inMassUnits > 20 Then
            inUnitSystem = DefineSystemFPS()
        Else
            inUnitSystem = DefineSystemSI()
        End If
        If outMassUnits > 20 Then
            outUnitSystem = DefineSystemFPS()
        Else
            outUnitSystem = DefineSystemSI()
        End If
        If inLengthUnits > 20 Then
            inUnitSystem = DefineSystemFPS()
        Else
            inUnitSystem = DefineSystemSI()
        End If
        If outLengthUnits > 20 Then
            outUnitSystem = DefineSystemFPS()
        Else
            outUnitSystem = DefineSystemSI()
        End If

        inDensity.value = value
        inDensity.Length = inLengthUnits
        inDensity.Mass = inMassUnits
        outDensity.Length = outLengthUnits
        outDensity.Mass = outMassUnits

        Return ConvertDensity(inDensity, outDensity, inUnitSystem, outUnitSystem)
    End Function
    Public Shared Function ConvertDensity(ByVal value As Double, ByVal inMassUnits As MassUnits, ByVal inLengthUnits _
                                As LengthUnits, ByVal outMassUnits As MassUnits, ByVal outLengthUnits As LengthUnits, ByVal inUnitSystem As UnitSystem, ByVal outUnitSystem As UnitSystem) As Density
        Dim inDensity, outDensity As New Density
        inDensity.value = value
        inDensity.Length = inLengthUnits
        inDensity.Mass = inMassUnits
        outDensity.Length = outLengthUnits
        outDensity.Mass = outMassUnits

        Return ConvertDensity(inDensity, outDensity, inUnitSystem, outUnitSystem)
    End Function
    ''' <summary>
    ''' Force is set to kN on both sides, but density's force exponent is 0, so it has no effect.
    ''' For example, 1000 kg/m^3 to lb/ft^3: m to ft ≈ 3.2808, cubed and inverted ≈ 0.028317; kg to
    ''' lb ≈ 2.2046. The result is about 62.43, labelled "lb/ft^3".
    ''' </summary>
    Private Shared Function ConvertDensity(ByVal inDensity As Density, ByVal outDensity As Density, _
                                        ByVal inUnitSystem As UnitSystem, ByVal outUnitSystem As UnitSystem) As Density
        Dim DU As Object = Nothing
        Dim IOU() As String = Nothing
        Dim vString As String = ""
        Dim oString As String = ""
        Dim inVar As New typeFundamentalUnits
        Dim oUVar As New typeFundamentalUnits
        inVar.val = inDensity.value
        inVar.lu = inDensity.Length
        inVar.Mu = inDensity.Mass
        inVar.fu = ForceUnits.kN

        oUVar.lu = outDensity.Length
        oUVar.Mu = outDensity.Mass
        oUVar.fu = ForceUnits.kN

        Call getDerivedUnitEquation(enumDerivedUnits.eDesity, DU)
        Call ConvertAll(DU, inVar, oUVar, inUnitSystem, outUnitSystem, IOU)
        Call UnitString(IOU, DU, vString, oString)
        ConvertDensity.value = oUVar.val
        ConvertDensity.Mass = oUVar.Mu
        ConvertDensity.Length = oUVar.lu
        ConvertDensity.UnitString = oString
    End Function

    'Power = Force * Length / time
    Public Structure Power
        Dim Force As ForceUnits
        Dim Length As LengthUnits
        Dim Time As TimeUnits
        Dim value As Double
        Dim UnitString As String
    End Structure

    Public Structure SectionModulus
        Dim Unit As LengthUnits
        Dim value As Double
        Dim UnitString As String
    End Structure

    ''' <summary>
    ''' XData only carries its enum type. ConvertEnumtoDataTable calls GetType on it and never reads
    ''' its default value.
    ''' </summary>
    Public Shared Function GetLengthUnits() As DataTable

        Dim XData As LengthUnits

        Return ConvertEnumtoDataTable(XData)

    End Function
    ''' <summary>
    ''' inSys 0 lists SI length units with values 1 to 19; any other value lists FPS units with
    ''' values 21 to 29.
    ''' </summary>
    Public Shared Function GetLengthUnitsBySystem(ByVal inSys As Integer) As DataTable

        Dim XData As LengthUnits

        Return ConvertEnumtoDataTable(XData, inSys)

    End Function
    Public Shared Function GetForceUnits() As DataTable

        Dim XData As ForceUnits

        Return ConvertEnumtoDataTable(XData)

    End Function
    Public Shared Function GetForceUnitsBySystem(ByVal inSys As Integer) As DataTable

        Dim XData As ForceUnits

        Return ConvertEnumtoDataTable(XData, inSys)

    End Function
    Public Shared Function GetMassUnits() As DataTable

        Dim XData As MassUnits

        Return ConvertEnumtoDataTable(XData)

    End Function
    Public Shared Function GetMassUnitsBySystem(ByVal inSys As Integer) As DataTable

        Dim XData As MassUnits

        Return ConvertEnumtoDataTable(XData, inSys)

    End Function
    ''' <summary>
    ''' Time units are listed whole with no system split; both system tables list seconds as their
    ''' time unit.
    ''' </summary>
    Public Shared Function GetTimeUnits() As DataTable

        Dim XData As TimeUnits

        Return ConvertEnumtoDataTable(XData)

    End Function
    Public Shared Function GetNumberUnits() As DataTable

        Dim XData As NumberUnits

        Return ConvertEnumtoDataTable(XData)

    End Function
    ''' <summary>
    ''' The Value column matches uSysID in DefineSystemSI (0) and DefineSystemFPS (1), and matches
    ''' the inSys argument of the by-system unit lists.
    ''' </summary>
    Public Shared Function GetUnitSystem() As DataTable

        Dim Tbl As New DataTable
        Dim dr As DataRow

        Tbl.Columns.Add(New DataColumn("Value", GetType(Integer)))
        Tbl.Columns.Add(New DataColumn("Symbol", GetType(String)))

        dr = Tbl.NewRow()
        dr(0) = 0
        dr(1) = "SI"
        Tbl.Rows.Add(dr)

        dr = Tbl.NewRow()
        dr(0) = 1
        dr(1) = "FPS"
        Tbl.Rows.Add(dr)


        Return Tbl

    End Function
    ''' <summary>
    ''' Builds a two-column table, Value and Symbol, with one row per enum member, using the member
    ''' name as the symbol. [Enum].GetNames and [Enum].GetValues both list members in value order,
    ''' so a name and its value share the same index. The cast to Integer() relies on the enums
    ''' having the default Integer base.
    ''' </summary>
    Private Shared Function ConvertEnumtoDataTable(ByVal enumType As Object) As DataTable
        Dim Tbl As New DataTable
        Dim dr As DataRow
        Dim i As Integer
        Tbl.Columns.Add(New DataColumn("Value", GetType(Integer)))
        Tbl.Columns.Add(New DataColumn("Symbol", GetType(String)))


        Dim arNames() As String = [Enum].GetNames(enumType.GetType)
        Dim arValues() As Integer = CType([Enum].GetValues(enumType.GetType), Integer())

        For i = 0 To arNames.Length - 1
            dr = Tbl.NewRow()
            dr(0) = arValues(i)
            dr(1) = arNames(i)
            Tbl.Rows.Add(dr)
        Next


        Return Tbl
    End Function
    Private Shared Function ConvertEnumtoDataTable(ByVal enumType As Object, ByVal inSystem As Integer) As DataTable
        Dim Tbl As New DataTable
        Dim dr As DataRow
        Dim i As Integer
        Tbl.Columns.Add(New DataColumn("Value", GetType(Integer)))
        Tbl.Columns.Add(New DataColumn("Symbol", GetType(String)))

        Dim mIn, mOut As Integer
        Dim arNames() As String = [Enum].GetNames(enumType.GetType)
        ' A system of 0 keeps values strictly between 0 and 20; any other system keeps values
        ' strictly between 20 and 30.
        If inSystem = 0 Then
            mIn = 0
            mOut = 20
        Else
            mIn = 20
            mOut = 30
        End If
        Dim arValues() As Integer = CType([Enum].GetValues(enumType.GetType), Integer())
        For i = 0 To arNames.Length - 1
            ' Both bounds are exclusive, so a member valued exactly 20, or 30 and above, appears
            ' in neither list.
            If arValues(i) > mIn And arValues(i) < mOut Then
                dr = Tbl.NewRow()
                dr(0) = arValues(i)
                dr(1) = arNames(i)
                Tbl.Rows.Add(dr)
            End If
        Next
        Return Tbl
    End Function
#End Region

End Class
