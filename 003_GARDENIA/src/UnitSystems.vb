''' <summary>
''' Converts engineering quantities such as length, force, stress, density and velocity between
''' metric (SI) and foot-pound-second (FPS) units, and lists the available units as data tables for
''' selection lists. Each public Convert method packs its input and output units into two
''' typeFundamentalUnits values, asks getDerivedUnitEquation for the quantity's exponents of length,
''' mass, force, time and number, and passes everything to ConvertAll. ConvertAll converts a single
''' unit of each dimension whose exponent is nonzero, through the ConvertSysToSys overloads or
''' ConvertTime. It multiplies the factors raised to their exponents and then scales the input
''' value. UnitString then builds the unit text from the codes ConvertAll collected. The Define
''' functions are the lookup tables behind every factor, and enum codes above 20 mark FPS units,
''' which is how the shorter overloads pick a system.
''' </summary>
Public Class UnitSystems
#Region "unit section"
    ''' <summary>
    ''' Every time code is below 21, so no overload that tests codes against 20 ever treats a time
    ''' unit as FPS; DefineTimes gives each unit its length in seconds.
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

    ''' <summary>
    ''' Codes 1 to 6 are metric and 21 to 24 are FPS. The Convert overloads and
    ''' ConvertEnumtoDataTable rely on this gap and split the units by comparing the code with 20,
    ''' so a new unit has to be numbered on the correct side.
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

    ''' <summary>
    ''' Same numbering rule as ForceUnits: metric codes below 21 and FPS codes from 21 up, so lb and
    ''' kp select the FPS system in the overloads that pick systems from codes.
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

    ''' <summary>
    ''' Metric codes 1 to 7 and FPS codes 21 to 25; DefineLengths counts each metric unit per metre
    ''' and each FPS unit per foot, and the &gt;20 test decides which base applies.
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

    ''' <summary>
    ''' Dimensionless counting scales used only by the percentage converters; all codes are below
    ''' 21, so the by-system filter with system 0 lists every one of them.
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

    ''' <summary>
    ''' Selects the exponent set that getDerivedUnitEquation returns; eSectionModulus gets the same
    ''' exponents as eVolume, so both convert as a cubed length.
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
        eVelocity = 17
    End Enum
#End Region

#Region "Quantity Structures"

    ''' <summary>
    ''' Carries one unit per dimension plus a value through ConvertAll. On the input side val holds
    ''' the value to convert, and on the output side ConvertAll overwrites val with the result.
    ''' Units for dimensions the quantity does not use can stay at their default 0, because
    ''' ConvertAll looks up only dimensions with a nonzero exponent.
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
    ''' Parallel arrays indexed 0 length, 1 mass, 2 time, 3 force, as filled by DefineSystemSI and
    ''' DefineSystemFPS. uSIEquivalent holds the SI size of the system's base unit in each slot. The
    ''' converters choose a formula by comparing the trimmed uSysName with the exact strings SI and
    ''' FPS.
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

    ''' <summary>
    ''' Only lengthUnit and value take part in the acceleration overload of ConvertSysToSys;
    ''' timeUnit is a plain string that the force conversion sets and no conversion reads.
    ''' </summary>
    Public Structure Acceleration
        Dim lengthUnit As LengthUnits
        Dim timeUnit As String
        Dim value As Double
        Dim UnitString As String
    End Structure

    ''' <summary>
    ''' Holds a squared length; the single Unit is raised to the power 2 during conversion, and the
    ''' returned UnitString reads like m^2.
    ''' </summary>
    Public Structure Area
        Dim Unit As LengthUnits
        Dim value As Double
        Dim UnitString As String
    End Structure

    ''' <summary>
    ''' Mass per cubed length; conversions return UnitString text such as kg/m^3, built from the
    ''' mass and length codes.
    ''' </summary>
    Public Structure Density
        Dim Mass As MassUnits
        Dim Length As LengthUnits
        Dim value As Double
        Dim UnitString As String
    End Structure

    Public Structure Force
        Dim Unit As ForceUnits
        Dim value As Double
        Dim UnitString As String
    End Structure

    Public Structure Length
        Dim Unit As LengthUnits
        Dim value As Double
        Dim UnitString As String
    End Structure

    Public Structure Mass
        Dim Unit As MassUnits
        Dim value As Double
        Dim UnitString As String
    End Structure

    ''' <summary>
    ''' Force times length; UnitString joins the two codes with no separator, giving text such as
    ''' kNm.
    ''' </summary>
    Public Structure Moment
        Dim ForceUnit As ForceUnits
        Dim LengthUnit As LengthUnits
        Dim value As Double
        Dim UnitString As String
    End Structure

    ''' <summary>
    ''' Length to the fourth power; the field name LenghtUnit is used as spelled by every caller in
    ''' this class.
    ''' </summary>
    Public Structure MomentOfInertia
        Dim LenghtUnit As LengthUnits
        Dim value As Double
        Dim UnitString As String
    End Structure

    ''' <summary>
    ''' Dimensionless value converted by the number-unit multipliers alone, without ConvertAll or
    ''' any unit system.
    ''' </summary>
    Public Structure Percentage
        Dim NumberUnit As NumberUnits
        Dim value As Double
        Dim UnitString As String
    End Structure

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
    ''' Force per squared length, returned with UnitString text such as kN/m^2.
    ''' </summary>
    Public Structure Stress
        Dim UnitForce As ForceUnits
        Dim UnitLength As LengthUnits
        Dim value As Double
        Dim UnitString As String
    End Structure

    ''' <summary>
    ''' Only UnitTime and value are read or written during conversion; UnitLength plays no part in
    ''' ConvertTime.
    ''' </summary>
    Public Structure Time
        Dim UnitLength As LengthUnits
        Dim UnitTime As TimeUnits
        Dim value As Double
        Dim UnitString As String
    End Structure

    ''' <summary>
    ''' Force per length, returned with UnitString text such as kN/m.
    ''' </summary>
    Public Structure UDLoad
        Dim Force As ForceUnits
        Dim Length As LengthUnits
        Dim value As Double
        Dim UnitString As String
    End Structure

    ''' <summary>
    ''' Length per time; it is the only quantity whose unit text UnitString builds length first, as
    ''' in m/s.
    ''' </summary>
    Public Structure Velocity
        Dim TimeUnit As TimeUnits
        Dim LengthUnit As LengthUnits
        Dim value As Double
        Dim UnitString As String
    End Structure

    Public Structure Volume
        Dim Unit As LengthUnits
        Dim value As Double
        Dim UnitString As String
    End Structure

    ''' <summary>
    ''' Force per cubed length, returned with UnitString text such as kN/m^3.
    ''' </summary>
    Public Structure Weight
        Dim UnitForce As ForceUnits
        Dim UnitLength As LengthUnits
        Dim value As Double
        Dim UnitString As String
    End Structure

#End Region

#Region "units Dictionary"

    ''' <summary>
    ''' Row returned by DefineTimes; utMultiplier is seconds per unit, the inverse sense of the
    ''' length, mass, force and number tables.
    ''' </summary>
    Public Structure uTimes
        Public utName, utCode As String
        Public utMultiplier As Double
    End Structure


    ''' <summary>
    ''' Row returned by DefineLengths; uLMultiplier is how many of the unit make one base unit, the
    ''' metre for metric codes and the foot for FPS codes.
    ''' </summary>
    Public Structure uLengths
        Dim uLName, uLCode As String
        Dim uLMultiplier As Double
    End Structure

    ''' <summary>
    ''' Row returned by DefineForces; ufMultiplier counts units per newton for metric codes and
    ''' units per poundal for FPS codes.
    ''' </summary>
    Public Structure uForces
        Dim ufName, ufCode As String
        Dim ufMultiplier As Double
    End Structure

    ''' <summary>
    ''' Row returned by DefineMasses; uMMultiplier counts units per kilogram for metric codes and
    ''' units per pound for FPS codes.
    ''' </summary>
    Public Structure uMasses
        Dim uMName, uMCode As String
        Dim uMMultiplier As Double
    End Structure

    ''' <summary>
    ''' Row returned by DefineNumbers; only the ratio of two unMultiplier values is used, so the
    ''' scale of the table is what matters.
    ''' </summary>
    Public Structure uNumbers
        Dim unName, unCode As String
        Dim unMultiplier As Double
    End Structure

    ''' <summary>
    ''' Returns through ar a six-slot array: slot 0 holds the quantity name and slots 1 to 5 hold
    ''' the exponents of length, mass, force, time and number. ConvertAll and UnitString read these
    ''' slots by position, so their order must not change. An enum value with no Case leaves the
    ''' name empty and every exponent 0; ConvertAll then returns the input value unchanged and
    ''' UnitString adds nothing.
    ''' </summary>
    Public Shared Sub getDerivedUnitEquation(ByVal enumDU As enumDerivedUnits, ByRef ar As Object)
        ' ReDim replaces whatever ar held, so callers may pass Nothing or an empty Object.
        ReDim ar(5)
        Dim du As String = ""
        Dim lu As Integer
        Dim mu As Integer
        Dim fu As Integer
        Dim tu As Integer
        Dim nr As Integer
        Select Case enumDU
            Case enumDerivedUnits.eLength
                du = "Length"
                lu = 1 : mu = 0 : fu = 0 : tu = 0 : nr = 0
            Case enumDerivedUnits.eMass
                du = "Mass"
                lu = 0 : mu = 1 : fu = 0 : tu = 0 : nr = 0
            Case enumDerivedUnits.eForce
                du = "Force"
                lu = 0 : mu = 0 : fu = 1 : tu = 0 : nr = 0
            Case enumDerivedUnits.eAcceleration
                du = "Acceleration"
                lu = 1 : mu = 0 : fu = 0 : tu = -2 : nr = 0
            Case enumDerivedUnits.eArea
                du = "Area"
                lu = 2 : mu = 0 : fu = 0 : tu = 0 : nr = 0
            Case enumDerivedUnits.eVolume
                du = "Volume"
                lu = 3 : mu = 0 : fu = 0 : tu = 0 : nr = 0
            Case enumDerivedUnits.eStress
                du = "Stress"
                ' Stress is force over area, so length -2 and force 1; UnitString turns this into
                ' text such as kN/m^2.
                lu = -2 : mu = 0 : fu = 1 : tu = 0 : nr = 0
            Case enumDerivedUnits.eMoment
                du = "Moment"
                lu = 1 : mu = 0 : fu = 1 : tu = 0 : nr = 0
            Case enumDerivedUnits.eDesity
                du = "Density"
                ' Density uses the mass exponent, not force, so its text reads like kg/m^3, while
                ' eWeight below has the same length exponent paired with force.
                lu = -3 : mu = 1 : fu = 0 : tu = 0 : nr = 0
            Case enumDerivedUnits.eWeight
                du = "Weight"
                lu = -3 : mu = 0 : fu = 1 : tu = 0 : nr = 0
            Case enumDerivedUnits.eUDLoad
                du = "UDLoad"
                lu = -1 : mu = 0 : fu = 1 : tu = 0 : nr = 0
            Case enumDerivedUnits.eMomentOfInertia
                du = "MomentOfInertia"
                ' Fourth power of length, so a factor of 100 from m to cm becomes 100000000.
                lu = 4 : mu = 0 : fu = 0 : tu = 0 : nr = 0
            Case enumDerivedUnits.eSectionModulus
                du = "SectionModulus"
                lu = 3 : mu = 0 : fu = 0 : tu = 0 : nr = 0
            Case enumDerivedUnits.ePercentage
                du = "Percentage"
                ' Percentage and Constant set only the number exponent, which UnitString renders
                ' as a trailing literal s rather than a unit code.
                lu = 0 : mu = 0 : fu = 0 : tu = 0 : nr = 1
            Case enumDerivedUnits.eConstant
                du = "Constant"
                lu = 0 : mu = 0 : fu = 0 : tu = 0 : nr = 1
            ' Force times length over time.
            Case enumDerivedUnits.ePower
                du = "Power"
                lu = 1 : mu = 0 : fu = 1 : tu = -1 : nr = 0
            Case enumDerivedUnits.eVelocity
                ' The lower-case spelling is what UnitString compares against to build length
                ' before time; a different spelling would change the order of the unit text.
                du = "velocity"
                lu = 1 : mu = 0 : fu = 0 : tu = -1 : nr = 0
        End Select
        ' Slot order here is the contract that ConvertAll (DU(1) to DU(4)) and UnitString (vDU(1)
        ' to vDU(5)) depend on.
        ar(0) = du
        ar(1) = lu
        ar(2) = mu
        ar(3) = fu
        ar(4) = tu
        ar(5) = nr

    End Sub
    ''' <summary>
    ''' Demonstration that converts 10 m/s to cm/min and shows it in a message box. The length
    ''' factor is 100, the time step multiplies by 60, and the value 10 gives 60000, shown as
    ''' velocity 10 m/s=60000 cm/min. The kN and Kg settings are never read because velocity has
    ''' zero force and mass exponents.
    ''' </summary>
    Public Shared Sub TryAnyUnit()
        Dim vdu As Object = Nothing
        Dim uinVar As UnitSystem
        Dim uoutVar As UnitSystem
        Dim uinStr, uoutStr As String
        Dim uinunit, uoutUnit As typeFundamentalUnits
        Dim ioun() As String = Nothing
        uinVar = DefineSystemSI()
        uinunit.lu = LengthUnits.m
        uinunit.Mu = MassUnits.Kg
        uinunit.fu = ForceUnits.kN
        uinunit.tu = TimeUnits.eSecond
        uoutVar = DefineSystemSI()
        uoutUnit.lu = LengthUnits.cm
        uoutUnit.Mu = MassUnits.Kg
        uoutUnit.fu = ForceUnits.kN
        uoutUnit.tu = TimeUnits.eMinute
        uinunit.val = 10
        getDerivedUnitEquation(enumDerivedUnits.eVelocity, vdu)
        ConvertAll(vdu, uinunit, uoutUnit, uinVar, uoutVar, ioun)
        ' Both strings start empty because UnitString concatenates onto what it is given.
        uinStr = ""
        uoutStr = ""
        UnitString(ioun, vdu, uinStr, uoutStr)
        MsgBox(vdu(0) & " " & uinunit.val & " " & uinStr & "=" & uoutUnit.val & " " & uoutStr)
    End Sub
    ''' <summary>
    ''' Builds input and output unit text from the codes that ConvertAll placed in IOU, where each
    ''' dimension has an input and output pair: 0/1 length, 2/3 mass, 4/5 force and 6/7 time. A
    ''' negative exponent writes a slash before the code, and a magnitude above 1 writes ^n after
    ''' it, so exponent -2 on m gives /m^2.
    ''' </summary>
    Private Shared Sub UnitString(ByVal IOU() As String, _
                                  ByVal vDU As Object, _
                                  ByRef InUnitStr As String, _
                                  ByRef OutUnitStr As String)

        Dim du As Integer

        ' Walks exponent slots 4 down to 1, time first and length last; UBound is 5 because
        ' getDerivedUnitEquation sizes the array to six, and slot 5 is handled after the loop.
        For du = UBound(vDU) - 1 To 1 Step -1
            If vDU(du) <> 0 Then
                Dim indexInUnit As Integer
                ' Maps the exponent slot to the input code's position in IOU; the output code is
                ' always at the next index.
                Select Case du
                    Case 1
                        indexInUnit = 0
                    Case 2
                        indexInUnit = 2
                    Case 3
                        indexInUnit = 4
                    Case 4
                        indexInUnit = 6
                End Select
                ' Velocity prepends each piece, so the reversed walk produces length before time:
                ' the time slot gives /s, then m goes in front to give m/s.
                If DirectCast(vDU(0), String) = "velocity" Then
                    InUnitStr = IIf(vDU(du) < 0, "/", "") & Trim(IOU(indexInUnit)) & _
                                IIf(Math.Abs(vDU(du)) > 1, "^" & Math.Abs(vDU(du)), "") & InUnitStr

                    OutUnitStr = IIf(vDU(du) < 0, "/", "") & Trim(IOU(indexInUnit + 1)) & _
                                 IIf(Math.Abs(vDU(du)) > 1, "^" & Math.Abs(vDU(du)), "") & OutUnitStr

                Else
                    ' Other quantities append, so pieces appear in walk order: for stress the
                    ' force slot gives kN, the zero mass slot is skipped, and the length slot adds
                    ' /m^2, giving kN/m^2.
                    InUnitStr = InUnitStr & IIf(vDU(du) < 0, "/", "") & Trim(IOU(indexInUnit)) & _
                                                IIf(Math.Abs(vDU(du)) > 1, "^" & Math.Abs(vDU(du)), "")

                    OutUnitStr = OutUnitStr & IIf(vDU(du) < 0, "/", "") & Trim(IOU(indexInUnit + 1)) & _
                                           IIf(Math.Abs(vDU(du)) > 1, "^" & Math.Abs(vDU(du)), "")

                End If
            End If
        Next
        ' The number exponent has no code in IOU, so a literal s is appended, which is what
        ' Percentage and Constant produce.
        If vDU(5) <> 0 Then
            InUnitStr = InUnitStr & IIf(vDU(5) < 0, "/", "") & "s" & _
                        IIf(Math.Abs(vDU(5)) > 1, "^" & Math.Abs(vDU(5)), "")
            OutUnitStr = OutUnitStr & IIf(vDU(5) < 0, "/", "") & "s" & _
                       IIf(Math.Abs(vDU(5)) > 1, "^" & Math.Abs(vDU(5)), "")

        End If
    End Sub


    ''' <summary>
    ''' Computes the factor that turns one unit of the input combination into the output
    ''' combination, dimension by dimension, then multiplies inVar.val by it into OutVar.val. Each
    ''' nonzero exponent triggers a one-unit conversion whose result is raised to that exponent, and
    ''' its codes go into IOU for UnitString. Example, kN/m^2 to N/mm^2 in SI: force gives 1000,
    ''' length gives 1000^-2, product 0.001.
    ''' </summary>
    Private Shared Sub ConvertAll(ByRef DU As Object, _
                                  ByVal inVar As typeFundamentalUnits, _
                                  ByRef OutVar As typeFundamentalUnits, _
                                  ByVal inSys As UnitSystem, _
                                  ByVal outSys As UnitSystem, _
                                  ByRef IOU() As String)

        Dim tmpLength As New Length
        Dim tmpOutLength As New Length
        Dim tmpMass As New Mass
        Dim tmpOutMass As New Mass
        Dim tmpForce As New Force
        Dim tmpOutForce As New Force
        Dim tmpTime As New Time
        Dim tmpOutTime As New Time
        Dim ts() As String
        Dim ms() As String
        Dim fs() As String

        ' Every temporary starts at 1 so each converter returns the factor for a single unit
        ' rather than for the caller's value.
        tmpLength.value = 1
        tmpOutLength.value = 1
        tmpMass.value = 1
        tmpOutMass.value = 1
        tmpForce.value = 1
        tmpOutForce.value = 1
        tmpTime.value = 1
        tmpOutTime.value = 1

        tmpLength.Unit = inVar.lu ' units of converting value
        tmpOutLength.Unit = OutVar.lu ' units of result value
        tmpMass.Unit = inVar.Mu ' units of converting value
        tmpOutMass.Unit = OutVar.Mu ' units of result value
        tmpForce.Unit = inVar.fu ' units of converting value
        tmpOutForce.Unit = OutVar.fu ' units of result value
        tmpTime.UnitTime = inVar.tu ' units of converting value
        tmpOutTime.UnitTime = OutVar.tu ' units of result value

        ' The code arrays start empty here and are sized by the converter that fills them.
        Erase ts, ms, fs

        ' OutVar.val serves as the running product of the per-dimension factors until the final
        ' step multiplies in the input value.
        OutVar.val = 1

        ' Eight slots, two per dimension, must exist before the writes below; slots of unused
        ' dimensions stay Nothing, and UnitString never reads them because their exponents are 0.
        ReDim Preserve IOU(7)

        If DU(1) <> 0 Then
            tmpOutLength = _
                  ConvertSysToSys(tmpLength, _
                                  tmpOutLength, _
                                  inSys, _
                                  outSys, ts)

            IOU(0) = ts(0)
            IOU(1) = ts(1)

            ' Example: m to cm gives 100; with the area exponent 2 the factor becomes 10000, and
            ' with the stress exponent -2 it becomes 0.0001.
            OutVar.val = OutVar.val * tmpOutLength.value ^ DU(1)

        End If

        If DU(2) <> 0 Then
            tmpOutMass = _
                 ConvertSysToSys(tmpMass, _
                                 tmpOutMass, _
                                 inSys, _
                                 outSys, ms)

            IOU(2) = ms(0)
            IOU(3) = ms(1)
            ' Mass factor raised to its exponent; for density with gm to Kg the factor is 0.001 to
            ' the power 1.
            OutVar.val = OutVar.val * tmpOutMass.value ^ DU(2)

        End If

        If DU(3) <> 0 Then
            tmpOutForce = _
                 ConvertSysToSys(tmpForce, _
                                 tmpOutForce, _
                                 inSys, _
                                 outSys, fs)

            IOU(4) = fs(0)
            IOU(5) = fs(1)

            ' Across systems the force overload already folds in the mass and length change, so
            ' only this one factor is applied for force.
            OutVar.val = OutVar.val * tmpOutForce.value ^ DU(3)
        End If

        ' The fs array is reused for time; ConvertTime resizes it anew, and the force codes were
        ' already copied into IOU(4) and IOU(5).
        If DU(4) <> 0 Then
            tmpOutTime = _
                 ConvertTime(tmpTime, tmpOutTime, fs)

            IOU(6) = fs(0)
            IOU(7) = fs(1)

            ' The time factor divides instead of multiplying because DefineTimes counts seconds
            ' per unit, the inverse of the other tables: for m/s to m/min ConvertTime returns 60,
            ' and dividing by 60^-1 multiplies by 60.
            OutVar.val = OutVar.val / tmpOutTime.value ^ DU(4)
        End If

        ' The caller's value is applied last, so an input of 0 gives 0 whatever the units.
        OutVar.val = inVar.val * OutVar.val

    End Sub

#End Region

#Region "Define Units Table Code Spcific System"

    ''' <summary>
    ''' Lookup table of number scales used only by the percentage converters, which compute value *
    ''' output multiplier / input multiplier. Example: 0.25 in uni becomes 0.25 * 100 / 1 = 25 in
    ''' pct. A code outside the Case list returns a row with unset name and code and a 0 multiplier,
    ''' and dividing by that gives infinity or NaN.
    ''' </summary>
    Public Shared Function DefineNumbers(ByVal uNumbers As NumberUnits) As uNumbers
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
                ' Percent and Hundred share the multiplier 100, so converting between them returns
                ' the value unchanged.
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
                DefineNumbers.unMultiplier = 1000000.0#
        End Select
    End Function


    ''' <summary>
    ''' Gives each time unit its length in seconds: minute 60, hour 3600, day 86400; month and year
    ''' are fixed at 30 and 365 days. The products are Integer constant expressions, and the
    ''' largest, 31536000, fits in Integer. A code outside the list returns a 0 multiplier.
    ''' </summary>
    Public Shared Function DefineTimes(ByVal uTimes As TimeUnits) As uTimes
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
                ' A month is always 30 days here, so 1 month converts to exactly 2592000 seconds.
                DefineTimes.utMultiplier = 60 * 60 * 24 * 30
            Case TimeUnits.eYear
                DefineTimes.utName = "year"
                DefineTimes.utCode = "yr"
                DefineTimes.utMultiplier = 60 * 60 * 24 * 365
        End Select
    End Function

    ''' <summary>
    ''' Metric multipliers count units per newton and FPS multipliers count units per poundal.
    ''' Conversions within one system divide one multiplier by another, while conversions across
    ''' systems also go through the mass and length factors in the force overload of
    ''' ConvertSysToSys.
    ''' </summary>
    Public Shared Function DefineForces(ByVal uForces As ForceUnits) As uForces
        Select Case uForces
            Case ForceUnits.N ' Newton
                DefineForces.ufName = "Newton"
                DefineForces.ufCode = "N"
                DefineForces.ufMultiplier = 1
            Case ForceUnits.kN ' Kilo Newton
                DefineForces.ufName = "kilo Newton"
                DefineForces.ufCode = "kN"
                DefineForces.ufMultiplier = 0.001
            Case ForceUnits.Kgf ' kilogram force
                DefineForces.ufName = "kilogram force"
                DefineForces.ufCode = "kgf"
                ' Kgf and kP share the same multiplier, so converting between them returns the
                ' value unchanged.
                DefineForces.ufMultiplier = 1 / 9.80665
            Case ForceUnits.Tf ' tonne forse
                DefineForces.ufName = "tonne force"
                DefineForces.ufCode = "tf"
                DefineForces.ufMultiplier = 0.001 / 9.80665
            Case ForceUnits.P ' pond
                DefineForces.ufName = "pond"
                DefineForces.ufCode = "p"
                DefineForces.ufMultiplier = 101.97162129779284
            Case ForceUnits.kP ' kilo pond
                DefineForces.ufName = "kilo pond"
                DefineForces.ufCode = "kp"
                DefineForces.ufMultiplier = 1 / 9.80665
            Case ForceUnits.pdl ' poundal
                DefineForces.ufName = "poundal"
                DefineForces.ufCode = "pdl"
                DefineForces.ufMultiplier = 1
            Case ForceUnits.lbf ' pound force
                DefineForces.ufName = "pound force"
                DefineForces.ufCode = "lbf"
                ' Pound force is expressed per poundal, the FPS base force, so lbf to pdl within
                ' FPS gives 32.17404958672283.
                DefineForces.ufMultiplier = 1 / 32.17404958672283
            Case ForceUnits.tUKf ' ton-UK force
                DefineForces.ufName = "ton-UK force"
                DefineForces.ufCode = "tUkf"
                ' ton-UK force and kilo pound force scale the lbf multiplier down by a further
                ' 2240 and 1000 respectively.
                DefineForces.ufMultiplier = 1 / (2240 * 32.17404958672283)
            Case ForceUnits.Kipf ' kilo pound force
                DefineForces.ufName = "kilo pound force"
                DefineForces.ufCode = "kipf"
                DefineForces.ufMultiplier = 1 / (1000 * 32.17404958672283)
        End Select
    End Function


    ''' <summary>
    ''' Metric multipliers count units per kilogram (gram 1000, tonne 1/1000) and FPS multipliers
    ''' count units per pound (kp 1/1000). A change between systems uses the systems'
    ''' uSIEquivalent(1) as well.
    ''' </summary>
    Public Shared Function DefineMasses(ByVal uMasses As MassUnits) As uMasses
        Select Case uMasses
            Case MassUnits.Kg
                DefineMasses.uMName = "kilogram"
                DefineMasses.uMCode = "kg"
                DefineMasses.uMMultiplier = 1
            Case MassUnits.gm
                DefineMasses.uMName = "gram"
                DefineMasses.uMCode = "gm"
                DefineMasses.uMMultiplier = 1000
            Case MassUnits.cg
                DefineMasses.uMName = "centigram"
                DefineMasses.uMCode = "cg"
                DefineMasses.uMMultiplier = 100000
            Case MassUnits.qtl
                DefineMasses.uMName = "quintol"
                DefineMasses.uMCode = "qtl"
                DefineMasses.uMMultiplier = 0.01
            Case MassUnits.t ' ton metric
                DefineMasses.uMName = "tonne"
                DefineMasses.uMCode = "t"
                DefineMasses.uMMultiplier = 1 / 1000
            Case MassUnits.lb ' pound
                DefineMasses.uMName = "pound"
                DefineMasses.uMCode = "lb"
                DefineMasses.uMMultiplier = 1
            Case MassUnits.kp ' kilo pound
                DefineMasses.uMName = "kilo pound"
                DefineMasses.uMCode = "kp"
                DefineMasses.uMMultiplier = 1 / 1000
        End Select
    End Function

    ''' <summary>
    ''' Metric multipliers count units per metre and FPS multipliers count units per foot, for
    ''' example mm 1000, inch 12 and mile 1/5280. A length in the base unit times the multiplier
    ''' gives the length in that unit. The code string, not the name, is what appears in UnitString
    ''' output, so deci metre shows as desi.
    ''' </summary>
    Public Shared Function DefineLengths(ByVal uLengths As LengthUnits) As uLengths
        Select Case uLengths
            Case LengthUnits.m
                DefineLengths.uLName = "metre"
                DefineLengths.uLCode = "m"
                DefineLengths.uLMultiplier = 1
            Case LengthUnits.mm
                DefineLengths.uLName = "milli metre"
                DefineLengths.uLCode = "mm"
                DefineLengths.uLMultiplier = 10 ^ 3
            Case LengthUnits.cm
                DefineLengths.uLName = "centi metre"
                DefineLengths.uLCode = "cm"
                DefineLengths.uLMultiplier = 10 ^ 2
            Case LengthUnits.deci
                DefineLengths.uLName = "deci metre"
                DefineLengths.uLCode = "desi"
                DefineLengths.uLMultiplier = 10 ^ 1
            Case LengthUnits.deca
                DefineLengths.uLName = "deca metre"
                DefineLengths.uLCode = "deca"
                DefineLengths.uLMultiplier = 10 ^ -1
            Case LengthUnits.hm
                DefineLengths.uLName = "Hecta metre"
                DefineLengths.uLCode = "hm"
                DefineLengths.uLMultiplier = 10 ^ -2
            Case LengthUnits.km
                DefineLengths.uLName = "Kilo metre"
                DefineLengths.uLCode = "km"
                DefineLengths.uLMultiplier = 10 ^ -3

            Case LengthUnits.ft
                DefineLengths.uLName = "foot"
                DefineLengths.uLCode = "ft"
                DefineLengths.uLMultiplier = 1
            Case LengthUnits.inch
                DefineLengths.uLName = "inch"
                DefineLengths.uLCode = "inch"
                DefineLengths.uLMultiplier = 12 ^ 1
            Case LengthUnits.yard
                DefineLengths.uLName = "yard"
                DefineLengths.uLCode = "yard"
                DefineLengths.uLMultiplier = 1 / 3
            Case LengthUnits.fur
                DefineLengths.uLName = "furlong"
                DefineLengths.uLCode = "fur"
                DefineLengths.uLMultiplier = 1 / 660
            Case LengthUnits.mile
                DefineLengths.uLName = "mile"
                DefineLengths.uLCode = "mile"
                DefineLengths.uLMultiplier = 1 / 5280
        End Select

    End Function

    ''' <summary>
    ''' Builds the metric system record with base units metre, kilogram, second and newton. The
    ''' converters match the name SI exactly after Trim, so a different name sends conversions down
    ''' the same-system formula.
    ''' </summary>
    Public Shared Function DefineSystemSI() As UnitSystem
        With DefineSystemSI
            .uSysID = 0
            ' All five arrays must have four slots because the converters index them by the fixed
            ' slot numbers of the length, mass, time and force dimensions.
            ReDim .uUnit(3) ' 4 unit of each computation
            ReDim .uName(3) ' 4 name of each unit
            ReDim .uCode(3)
            ReDim .uValue(3)
            ReDim .uSIEquivalent(3)
            .uSysName = "SI"

            .uUnit(0) = "length"
            .uName(0) = "metre"
            .uCode(0) = "m"
            .uValue(0) = 1
            .uSIEquivalent(0) = 1

            .uUnit(1) = "mass"
            .uName(1) = "kilogram"
            .uCode(1) = "kg"
            .uValue(1) = 1
            .uSIEquivalent(1) = 1

            .uUnit(2) = "time"
            .uName(2) = "seconds"
            .uCode(2) = "s"
            .uValue(2) = 1
            .uSIEquivalent(2) = 1

            .uUnit(3) = "force"
            .uName(3) = "Newton"
            .uCode(3) = "N"
            .uValue(3) = 1
            .uSIEquivalent(3) = 9.80665

        End With
    End Function

    ''' <summary>
    ''' Builds the foot, pound, second and poundal record. uSIEquivalent(0) 0.3048 and
    ''' uSIEquivalent(1) 0.453592 are the factors that the length, mass and force conversions use to
    ''' cross into or out of SI.
    ''' </summary>
    Public Shared Function DefineSystemFPS() As UnitSystem
        With DefineSystemFPS
            ReDim .uUnit(3) ' 4 unit of each computation
            ReDim .uName(3) ' 4 name of each unit
            ReDim .uCode(3)
            ReDim .uValue(3)
            ReDim .uSIEquivalent(3)

            .uSysID = 1
            .uSysName = "FPS"

            .uUnit(0) = "length"
            .uName(0) = "foot"
            .uCode(0) = "ft"
            .uValue(0) = 1
            .uSIEquivalent(0) = 0.3048

            .uUnit(1) = "mass"
            .uName(1) = "pound"
            .uCode(1) = "lb"
            .uValue(1) = 1
            .uSIEquivalent(1) = 0.453592

            .uUnit(2) = "time"
            .uName(2) = "seconds"
            .uCode(2) = "s"
            .uValue(2) = 1
            .uSIEquivalent(2) = 1

            .uUnit(3) = "force"
            .uName(3) = "poundal"
            .uCode(3) = "pdl"
            .uValue(3) = 1
            .uSIEquivalent(3) = 32.174049

        End With
    End Function

#End Region

#Region "Unit Converting Functions Code Specific System Code Specific System"

#Region "CodeSpecific System Dimensions Concersion"

    ''' <summary>
    ''' Converts a length between two units, possibly across systems, and returns the input and
    ''' output codes through IOU. Across systems it first reaches the source base unit by dividing
    ''' by the input multiplier, then changes base unit through the uSIEquivalent(0) ratio, and
    ''' finally multiplies by the output multiplier.
    ''' </summary>
    Private Shared Function ConvertSysToSys(ByVal inVar As Length, _
                                            ByVal OutVar As Length, _
                                            ByVal inSys As UnitSystem, _
                                            ByVal outSys As UnitSystem, _
                                            ByRef IOU() As String) As Length
        Dim icLen As uLengths
        Dim ocLen As uLengths
        Dim tcLen As New Length

        ' A unit code outside DefineLengths gives a 0 multiplier, which makes the result 0,
        ' infinity or NaN depending on which side it is on.
        icLen = DefineLengths(inVar.Unit)
        ocLen = DefineLengths(OutVar.Unit)
        '==================================================================================================
        '--- Length Conversion 
        '--- SI to FPS
        If Trim(inSys.uSysName) = "SI" And Trim(outSys.uSysName) = "FPS" Then
            ' Example 1 km to ft: 1 * 1 / 0.001 / 0.3048 * 1, about 3280.84.
            OutVar.value = _
                inVar.value * _
                inSys.uSIEquivalent(0) / icLen.uLMultiplier / _
                outSys.uSIEquivalent(0) * ocLen.uLMultiplier
        ElseIf Trim(inSys.uSysName) = "FPS" And Trim(outSys.uSysName) = "SI" Then
            ' Example 1 mile to m: 1 * 0.3048 * 1 * 1 / (1/5280) = 1609.344; the SI system's
            ' equivalent of 1 leaves the product unchanged.
            OutVar.value = _
              inVar.value * _
              inSys.uSIEquivalent(0) * ocLen.uLMultiplier * _
              outSys.uSIEquivalent(0) / icLen.uLMultiplier
        Else
            ' Same system, or any name pair other than SI to FPS and FPS to SI: only the unit
            ' multipliers apply, so m to cm gives 100 and ft to inch gives 12.
            OutVar.value = inVar.value * ocLen.uLMultiplier / icLen.uLMultiplier
        End If

        ' ReDim hands the caller a new two-slot array of trimmed input and output codes, replacing
        ' the array it passed.
        ReDim IOU(1)
        IOU(0) = Trim(icLen.uLCode)
        IOU(1) = Trim(ocLen.uLCode)

        tcLen = OutVar
        Return tcLen
    End Function

    ''' <summary>
    ''' Time units share one scale across systems, so no system argument is taken. The result is
    ''' output multiplier over input multiplier: second to hour gives 1/3600 and hour to second
    ''' gives 3600. ConvertAll then divides by this factor raised to the time exponent.
    ''' </summary>
    Private Shared Function ConvertTime(ByVal inVar As Time, ByVal OutVar As Time, _
                                   ByRef IOU() As String) As Time
        Dim iTime As uTimes
        Dim oTime As uTimes
        Dim timeRes As New Time

        iTime = DefineTimes(inVar.UnitTime)
        oTime = DefineTimes(OutVar.UnitTime)

        ' Example: second to minute gives 60 / 1 = 60, the value TryAnyUnit relies on.
        OutVar.value = inVar.value * oTime.utMultiplier / iTime.utMultiplier

        ReDim IOU(1)
        IOU(0) = Trim(iTime.utCode)
        IOU(1) = Trim(oTime.utCode)

        timeRes = OutVar
        Return timeRes

    End Function

    ''' <summary>
    ''' Applies the same three formulas as the length overload but with the mass slot 1 of each
    ''' system. Example: 1 lb to kg gives 0.453592, and 1 kg to lb gives 1 / 0.453592, about
    ''' 2.20462.
    ''' </summary>
    Private Shared Function ConvertSysToSys(ByVal InMass As Mass, _
                                            ByVal OutMass As Mass, _
                                            ByVal inSys As UnitSystem, _
                                            ByVal outSys As UnitSystem, _
                                            ByRef IOU() As String) As Mass
        Dim iMass As uMasses
        Dim oMass As uMasses
        Dim massRes As New Mass

        iMass = DefineMasses(InMass.Unit)
        oMass = DefineMasses(OutMass.Unit)

        If Trim(inSys.uSysName) = "SI" And Trim(outSys.uSysName) = "FPS" Then
            OutMass.value = InMass.value * inSys.uSIEquivalent(1) / iMass.uMMultiplier / _
                                            outSys.uSIEquivalent(1) * oMass.uMMultiplier
        ElseIf Trim(inSys.uSysName) = "FPS" And Trim(outSys.uSysName) = "SI" Then
            OutMass.value = InMass.value * inSys.uSIEquivalent(1) * oMass.uMMultiplier * _
                             outSys.uSIEquivalent(1) / iMass.uMMultiplier
        Else
            OutMass.value = InMass.value * oMass.uMMultiplier / iMass.uMMultiplier
        End If

        ReDim IOU(1)
        IOU(0) = iMass.uMCode
        ' Unlike the length, time and force overloads, these codes are stored without Trim.
        IOU(1) = oMass.uMCode

        massRes = OutMass
        Return massRes

    End Function

    ''' <summary>
    ''' Treats force as mass times length per time squared. Across systems it converts the force
    ''' multipliers with the mass equivalents, then multiplies by the length factor obtained by
    ''' converting 1 m to ft, or back, through the acceleration overload. Seconds are common to both
    ''' systems, so no time factor enters. Within one system only the multiplier ratio applies.
    ''' </summary>
    Private Shared Function ConvertSysToSys(ByVal inForce As Force, _
                                            ByVal outForce As Force, _
                                            ByVal inSys As UnitSystem, _
                                            ByVal outSys As UnitSystem, _
                                            ByRef IOU() As String) As Force

        Dim iForce As uForces = _
               DefineForces(inForce.Unit)
        Dim oForce As uForces = _
              DefineForces(outForce.Unit)
        Dim iAcc As New Acceleration ' acceleration
        Dim oAcc As New Acceleration ' acceleration
        Dim oAcc1 As Acceleration ' acceleration

        If Trim(inSys.uSysName) = "SI" And Trim(outSys.uSysName) = "FPS" Then
            iAcc.value = 1
            iAcc.lengthUnit = LengthUnits.m
            iAcc.timeUnit = "s"

            oAcc.value = 1
            oAcc.lengthUnit = LengthUnits.ft
            oAcc.timeUnit = "s"

            ' Example 1 kN to lbf: d = 1 * 1 / 0.001 / 0.453592 * (1 / 32.17404958672283), about
            ' 68.5218, and the length factor 1/0.3048 below brings it to about 224.809.
            Dim d As Double = _
                    inForce.value * inSys.uSIEquivalent(1) / iForce.ufMultiplier / _
                    outSys.uSIEquivalent(1) * oForce.ufMultiplier
            ' The length codes produced inside this call do not reach the caller, because IOU is
            ' resized and filled with force codes further down.
            Dim orr As Acceleration = ConvertSysToSys(iAcc, oAcc, inSys, outSys, IOU)
            outForce.value = d * orr.value

        ElseIf Trim(inSys.uSysName) = "FPS" And Trim(outSys.uSysName) = "SI" Then
            iAcc.value = 1
            iAcc.lengthUnit = LengthUnits.ft
            iAcc.timeUnit = "s"

            oAcc.value = 1
            oAcc.lengthUnit = LengthUnits.m
            oAcc.timeUnit = "s"
            Dim d As Double = _
                    inForce.value * inSys.uSIEquivalent(1) * oForce.ufMultiplier * _
                    outSys.uSIEquivalent(1) / iForce.ufMultiplier

            ' Example 1 pdl to N: d = 0.453592, and the ft to m length factor 0.3048 gives about
            ' 0.138255.
            oAcc1 = ConvertSysToSys(iAcc, oAcc, inSys, outSys, IOU)
            outForce.value = d * oAcc1.value

        Else
            ' Same system: multiplier ratio, so kN to N gives 1 / 0.001 = 1000 and lbf to pdl
            ' gives 32.17404958672283.
            outForce.value = inForce.value * oForce.ufMultiplier / iForce.ufMultiplier
        End If

        ' Runs after either branch, so the returned codes are always the two force codes.
        ReDim IOU(1)
        IOU(0) = Trim(iForce.ufCode)
        IOU(1) = Trim(oForce.ufCode)
        ConvertSysToSys = outForce
    End Function

    ''' <summary>
    ''' Converts only the length part of an acceleration by wrapping it in a Length and calling the
    ''' length overload; the time unit takes no part in the result. IOU is taken by value, so the
    ''' array that the length overload creates stays local to this call.
    ''' </summary>
    Private Shared Function ConvertSysToSys(ByVal inVar As Acceleration, _
                                            ByVal OutVar As Acceleration, _
                                            ByVal inSys As UnitSystem, _
                                            ByVal outSys As UnitSystem, _
                                            ByVal IOU() As String) As Acceleration
        Dim inLen As New Length
        Dim outLen As New Length

        inLen.Unit = inVar.lengthUnit
        inLen.value = inVar.value

        outLen.Unit = OutVar.lengthUnit
        outLen.value = OutVar.value
        ' Only value and Unit come back from the length overload; the output Unit is the one
        ' passed in, unchanged.
        outLen = ConvertSysToSys(inLen, outLen, inSys, outSys, IOU)

        OutVar.value = outLen.value
        OutVar.lengthUnit = outLen.Unit

        ConvertSysToSys = OutVar
    End Function

#End Region

#Region "Length Conversion"
    ''' <summary>
    ''' Chooses each side's system from its unit code, with codes above 20 meaning FPS, so inch to
    ''' cm runs the FPS to SI formula. When value is 0 no Return runs, and the caller receives a
    ''' default Length with value 0, Unit 0 and no UnitString.
    ''' </summary>
    Public Shared Function ConvertLength(ByVal value As Double, _
                                         ByVal inLengthUnits As LengthUnits, _
                                         ByVal outLengthUnits As LengthUnits) As Length
        Dim inLength As New Length
        Dim outLength As New Length
        Dim inUnitSystem As New UnitSystem
        Dim outUnitSystem As New UnitSystem
        ' selecting unit system code 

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

        If value <> 0 Then
            inLength.value = value
            inLength.Unit = inLengthUnits
            outLength.Unit = outLengthUnits
            Return ConvertLength(inLength, outLength, inUnitSystem, outUnitSystem)
        End If
    End Function

    ''' <summary>
    ''' Same as the overload above but with systems supplied by the caller; the system names, not
    ''' the unit codes, decide which formula ConvertSysToSys uses. A value of 0 again returns a
    ''' default Length.
    ''' </summary>
    Public Shared Function ConvertLength(ByVal value As Double, _
                                       ByVal inLengthUnits As LengthUnits, _
                                       ByVal outLengthUnits As LengthUnits, _
                                       ByVal inUnitSystem As UnitSystem, _
                                       ByVal outUnitSystem As UnitSystem) As Length
        Dim inLength As New Length
        Dim outLength As New Length
        If value <> 0 Then
            inLength.value = value
            inLength.Unit = inLengthUnits
            outLength.Unit = outLengthUnits
            Return ConvertLength(inLength, outLength, inUnitSystem, outUnitSystem)
        End If
    End Function

    ''' <summary>
    ''' Runs the shared pipeline with the eLength exponents and returns the value rounded to 5
    ''' decimal places, the output unit and the output code, such as cm, as UnitString.
    ''' </summary>
    Private Shared Function ConvertLength(ByVal inLength As Length, _
                                  ByVal outLength As Length, _
                          ByVal inUnitSystem As UnitSystem, _
                          ByVal outUnitSystem As UnitSystem) As Length

        Dim tmpResult As String
        Dim tmpResult1 As String
        Dim uOut1 As typeFundamentalUnits
        Dim uIn As typeFundamentalUnits
        Dim tmpIOU() As String
        Dim inUnitOutUnitResult As New Length
        Dim ioun As Object = Nothing
        Dim ResString As String = ""
        Dim ResString1 As String = ""
        tmpResult = ""
        tmpResult1 = ""

        uIn.val = inLength.value
        uIn.lu = inLength.Unit
        uOut1.lu = outLength.Unit

        getDerivedUnitEquation(enumDerivedUnits.eLength, ioun)
        ConvertAll(ioun, uIn, uOut1, inUnitSystem, outUnitSystem, tmpIOU)

        ' ResString receives the input unit text, and only the output text in ResString1 is
        ' returned.
        UnitString(tmpIOU, ioun, ResString, ResString1)

        ' Rounding to 5 decimals turns any result below 0.000005 into 0, for example a small mm
        ' value expressed in km.
        inUnitOutUnitResult.value = _
                            Math.Round(uOut1.val, 5)
        inUnitOutUnitResult.Unit = uOut1.lu
        inUnitOutUnitResult.UnitString = ResString1

        Return inUnitOutUnitResult

    End Function
#End Region

#Region "Force Conversion"

    ''' <summary>
    ''' Chooses systems from the force codes alone and delegates to the full overload.
    ''' </summary>
    Public Shared Function ConvertForce(ByVal value As Double, _
                                        ByVal inForceUnit As ForceUnits, _
                                        ByVal outForceUnit As ForceUnits) As Force
        Dim inForce As New Force
        Dim outForce As New Force
        Dim inLength As New Length
        Dim outLength As New Length
        Dim inUnitSystem As New UnitSystem
        Dim outUnitSystem As New UnitSystem

        If CInt(inForceUnit) > 20 Then
            inUnitSystem = DefineSystemFPS()
        Else
            inUnitSystem = DefineSystemSI()
        End If

        If CInt(outForceUnit) > 20 Then
            outUnitSystem = DefineSystemFPS()
        Else
            outUnitSystem = DefineSystemSI()
        End If

        inForce.value = value
        inForce.Unit = inForceUnit
        outForce.Unit = outForceUnit
        ' The lengths only give the Length arguments a unit; the eForce exponents leave length at
        ' 0, so ConvertAll never converts them.
        inLength.Unit = LengthUnits.m
        outLength.Unit = LengthUnits.m
        Return ConvertForce(inForce, outForce, inLength, outLength, inUnitSystem, outUnitSystem)

    End Function

    ''' <summary>
    ''' Shared pipeline for eForce: only the force dimension is converted, so the result is the
    ''' value times the force factor, rounded to 5 decimals. Example: 5 kN to N in SI gives 5000
    ''' with UnitString N.
    ''' </summary>
    Public Shared Function ConvertForce(ByVal inForce As Force, _
                                        ByVal outForce As Force, _
                                        ByVal inLength As Length, _
                                        ByVal outLength As Length, _
                                        ByVal inUnitSystem As UnitSystem, _
                                        ByVal outUnitSystem As UnitSystem) As Force

        Dim tmpResult As String = ""
        Dim tmpResult1 As String = ""
        Dim uOut1 As typeFundamentalUnits
        Dim uIn As typeFundamentalUnits
        Dim tmpIOU() As String = Nothing
        Dim ioun As Object = Nothing
        Dim InUnitOutUnitResult As New Force
        Dim ResString As String = ""
        Dim ResString1 As String = ""

        uIn.val = inForce.value
        uIn.lu = inLength.Unit
        uIn.fu = inForce.Unit
        uOut1.lu = outLength.Unit

        uOut1.fu = outForce.Unit

        getDerivedUnitEquation(enumDerivedUnits.eForce, ioun)
        ConvertAll(ioun, uIn, uOut1, inUnitSystem, outUnitSystem, tmpIOU)
        UnitString(tmpIOU, ioun, ResString, ResString1)

        InUnitOutUnitResult.value = _
                            Math.Round(uOut1.val, 5)
        InUnitOutUnitResult.Unit = uOut1.fu
        InUnitOutUnitResult.UnitString = ResString1
        ConvertForce = InUnitOutUnitResult
    End Function

#End Region

#Region "Stress Conversion"

    ''' <summary>
    ''' Integer-code variant of the stress converter. The integers are stored into enum-typed fields
    ''' without validation, so a number outside the enums gives 0 multipliers downstream.
    ''' </summary>
    Public Shared Function ConvertStress(ByVal value As Double, _
                                         ByVal inForceUnits As Integer, _
                                         ByVal inLengthUnits As Integer, _
                                         ByVal outForceUnits As Integer, _
                                         ByVal outLengthUnits As Integer) As Stress
        Dim inSystem As New UnitSystem
        Dim outSystem As New UnitSystem
        Dim inStr As New Stress
        Dim outStr As New Stress

        If inForceUnits > 20 Then
            inSystem = DefineSystemFPS()
        Else
            inSystem = DefineSystemSI()
        End If

        If outForceUnits > 20 Then
            outSystem = DefineSystemFPS()
        Else
            outSystem = DefineSystemSI()
        End If

        ' The length checks run after the force checks and overwrite both systems, so the length
        ' units alone decide SI or FPS.
        If inLengthUnits > 20 Then
            inSystem = DefineSystemFPS()
        Else
            inSystem = DefineSystemSI()
        End If

        If outLengthUnits > 20 Then
            outSystem = DefineSystemFPS()
        Else
            outSystem = DefineSystemSI()
        End If

        inStr.value = value
        inStr.UnitLength = inLengthUnits
        inStr.UnitForce = inForceUnits

        outStr.UnitLength = outLengthUnits
        outStr.UnitForce = outForceUnits

        Return ConvertStress(inStr, outStr, inSystem, outSystem)
    End Function

    ''' <summary>
    ''' Enum-typed variant with the same system choice: the length codes are tested last and decide
    ''' both systems.
    ''' </summary>
    Public Shared Function ConvertStress(ByVal value As Double, _
                                     ByVal inForceUnits As ForceUnits, _
                                     ByVal inLengthUnits As LengthUnits, _
                                     ByVal outForceUnits As ForceUnits, _
                                     ByVal outLengthUnits As LengthUnits) As Stress
        Dim inSystem As New UnitSystem
        Dim outSystem As New UnitSystem
        Dim inStr As New Stress
        Dim outStr As New Stress

        If CInt(inForceUnits) > 20 Then
            inSystem = DefineSystemFPS()
        Else
            inSystem = DefineSystemSI()
        End If

        If CInt(outForceUnits) > 20 Then
            outSystem = DefineSystemFPS()
        Else
            outSystem = DefineSystemSI()
        End If

        If CInt(inLengthUnits) > 20 Then
            inSystem = DefineSystemFPS()
        Else
            inSystem = DefineSystemSI()
        End If

        If CInt(outLengthUnits) > 20 Then
            outSystem = DefineSystemFPS()
        Else
            outSystem = DefineSystemSI()
        End If

        inStr.value = value
        inStr.UnitLength = inLengthUnits
        inStr.UnitForce = inForceUnits

        outStr.UnitLength = outLengthUnits
        outStr.UnitForce = outForceUnits

        Return ConvertStress(inStr, outStr, inSystem, outSystem)
    End Function

    ''' <summary>
    ''' Caller-supplied systems; packs the codes into two Stress values for the core overload.
    ''' </summary>
    Public Shared Function ConvertStress(ByVal value As Double, _
                           ByVal inForceUnits As ForceUnits, _
                           ByVal inLengthUnits As LengthUnits, _
                           ByVal outForceUnits As ForceUnits, _
                           ByVal outLengthUnits As LengthUnits, _
                           ByVal inUnitSystem As UnitSystem, _
                           ByVal outUnitSystem As UnitSystem) As Stress
        Dim inStress As New Stress
        Dim outStress As New Stress

        inStress.value = value

        inStress.UnitLength = inLengthUnits
        inStress.UnitForce = inForceUnits

        outStress.UnitLength = outLengthUnits
        outStress.UnitForce = outForceUnits

        Return ConvertStress(inStress, outStress, inUnitSystem, outUnitSystem)

    End Function

    ''' <summary>
    ''' Core stress conversion with exponents force 1 and length -2. Example, kN/m^2 to N/mm^2 in
    ''' SI: the force factor 1000 times the length factor 1000^-2 gives 0.001, with UnitString
    ''' N/mm^2. The result is rounded to 5 decimals.
    ''' </summary>
    Public Shared Function ConvertStress(ByVal inStress As Stress, _
                                         ByVal outStress As Stress, _
                                         ByVal inUnitSystem As UnitSystem, _
                                         ByVal outUnitSystem As UnitSystem) As Stress

        Dim tmpResult As String = ""
        Dim tmpResult1 As String = ""
        Dim uOut1 As typeFundamentalUnits
        Dim uIn As typeFundamentalUnits
        Dim tmpIOU() As String = Nothing
        Dim ioun As Object = Nothing
        Dim InUnitOutUnitResult As New Stress
        Dim ResString As String = ""
        Dim ResString1 As String = ""

        uIn.val = inStress.value
        uIn.lu = inStress.UnitLength
        ' Mass is set to Kg only to fill the field; its exponent is 0, so it is never converted.
        uIn.Mu = MassUnits.Kg
        uIn.fu = inStress.UnitForce

        uOut1.lu = outStress.UnitLength
        uOut1.Mu = MassUnits.Kg
        uOut1.fu = outStress.UnitForce

        getDerivedUnitEquation(enumDerivedUnits.eStress, ioun)
        ConvertAll(ioun, uIn, uOut1, inUnitSystem, outUnitSystem, tmpIOU)

        UnitString(tmpIOU, ioun, ResString, ResString1)

        InUnitOutUnitResult.value = _
                            Math.Round(uOut1.val, 5)

        InUnitOutUnitResult.UnitForce = uOut1.fu
        InUnitOutUnitResult.UnitLength = uOut1.lu
        InUnitOutUnitResult.UnitString = ResString1
        Return InUnitOutUnitResult
    End Function

#End Region

#Region "Weight Conversion"

    ''' <summary>
    ''' Packs the value and four unit codes into Weight values for the core overload, with
    ''' caller-chosen systems.
    ''' </summary>
    Public Shared Function ConvertWeight(ByVal value As Double, _
                               ByVal inForceUnits As ForceUnits, _
                               ByVal inLengthUnits As LengthUnits, _
                               ByVal outForceUnits As ForceUnits, _
                               ByVal outLengthUnits As LengthUnits, _
                               ByVal inUnitSystem As UnitSystem, _
                               ByVal outUnitSystem As UnitSystem) As Weight

        Dim inweight As New Weight
        Dim outweight As New Weight

        inweight.value = value
        inweight.UnitLength = inLengthUnits
        inweight.UnitForce = inForceUnits
        outweight.UnitLength = outLengthUnits
        outweight.UnitForce = outForceUnits

        Return ConvertWeight(inweight, outweight, inUnitSystem, outUnitSystem)

    End Function


    ''' <summary>
    ''' Force per cubed length: exponents force 1 and length -3. In SI, kN/m^3 to N/m^3 gives 1000,
    ''' and kN/m^3 to kN/cm^3 gives 100^-3 = 0.000001. The result is rounded to 5 decimals with
    ''' output text such as kN/m^3.
    ''' </summary>
    Public Shared Function ConvertWeight(ByVal inWeight As Weight, _
                                         ByVal outWeight As Weight, _
                                         ByVal inUnitSystem As UnitSystem, _
                                         ByVal outUnitSystem As UnitSystem) As Weight
        Dim tmpResult As String = ""
        Dim tmpResult1 As String = ""
        Dim uOut1 As typeFundamentalUnits
        Dim uIn As typeFundamentalUnits
        Dim tmpIOU() As String = Nothing
        Dim ioun As Object = Nothing
        Dim InUnitOutUnitResult As New Weight
        Dim ResString As String = ""
        Dim ResString1 As String = ""

        uIn.val = inWeight.value
        uIn.lu = inWeight.UnitLength
        uIn.Mu = MassUnits.Kg
        uIn.fu = inWeight.UnitForce

        uOut1.lu = outWeight.UnitLength
        uOut1.Mu = MassUnits.Kg

        uOut1.fu = outWeight.UnitForce

        getDerivedUnitEquation(enumDerivedUnits.eWeight, ioun)
        ConvertAll(ioun, uIn, uOut1, inUnitSystem, outUnitSystem, tmpIOU)
        UnitString(tmpIOU, ioun, ResString, ResString1)

        InUnitOutUnitResult.value = Math.Round(uOut1.val, 5)
        InUnitOutUnitResult.UnitForce = uOut1.fu
        InUnitOutUnitResult.UnitLength = uOut1.lu
        InUnitOutUnitResult.UnitString = ResString1

        Return InUnitOutUnitResult

    End Function

#End Region

#Region "Area Conversion"
    ''' <summary>
    ''' Packs the value and two length codes into Area values for the core overload, with
    ''' caller-chosen systems.
    ''' </summary>
    Public Shared Function ConvertArea(ByVal value As Double, _
                                  ByVal inLengthUnits As LengthUnits, _
                                  ByVal outLengthUnits As LengthUnits, _
                                  ByVal inUnitSystem As UnitSystem, _
                                  ByVal outUnitSystem As UnitSystem) As Area

        Dim inArea As New Area
        Dim outArea As New Area

        inArea.value = value
        inArea.Unit = inLengthUnits
        outArea.Unit = outLengthUnits

        Return ConvertArea(inArea, outArea, inUnitSystem, outUnitSystem)

    End Function

    ''' <summary>
    ''' Squares the length factor: 1 m^2 in cm^2 gives 100^2 = 10000, and 1 ft^2 in m^2 across
    ''' systems gives 0.3048^2, rounded to 0.0929.
    ''' </summary>
    Public Shared Function ConvertArea(ByVal inArea As Area, ByVal outArea As Area, _
                                       ByVal inUnitSystem As UnitSystem, _
                                       ByVal outUnitSystem As UnitSystem) As Area
        Dim tmpResult As String = ""
        Dim tmpResult1 As String = ""
        Dim uOut1 As typeFundamentalUnits
        Dim uIn As typeFundamentalUnits
        Dim tmpIOU() As String = Nothing
        Dim ioun() As Object = Nothing
        Dim InUnitOutUnitResult As New Area
        Dim ResString As String = ""
        Dim ResString1 As String = ""

        uIn.val = inArea.value
        uIn.lu = inArea.Unit

        uOut1.lu = outArea.Unit

        getDerivedUnitEquation(enumDerivedUnits.eArea, ioun)
        ConvertAll(ioun, uIn, uOut1, inUnitSystem, outUnitSystem, tmpIOU)
        UnitString(tmpIOU, ioun, ResString, ResString1)

        InUnitOutUnitResult.value = Math.Round(uOut1.val, 5)
        InUnitOutUnitResult.Unit = uOut1.lu
        InUnitOutUnitResult.UnitString = ResString1

        Return InUnitOutUnitResult

    End Function

#End Region

#Region "Volume Conversion"
    ''' <summary>
    ''' Packs the value and two length codes into Volume values for the core overload.
    ''' </summary>
    Public Shared Function ConvertVolume(ByVal value As Double, _
                                         ByVal inLengthUnits As LengthUnits, _
                                         ByVal outLengthUnits As LengthUnits, _
                                         ByVal inUnitSystem As UnitSystem, _
                                         ByVal outUnitSystem As UnitSystem) As Volume

        Dim inVolume As New Volume
        Dim outVolume As New Volume
        inVolume.value = value
        inVolume.Unit = inLengthUnits
        outVolume.Unit = outLengthUnits

        Return ConvertVolume(inVolume, outVolume, inUnitSystem, outUnitSystem)
    End Function

    ''' <summary>
    ''' Cubes the length factor: 1 m^3 gives 1000000 cm^3, and 1 ft^3 gives 0.3048^3, rounded to
    ''' 0.02832 m^3.
    ''' </summary>
    Public Shared Function ConvertVolume(ByVal inVolume As Volume, ByVal outVolume As Volume, _
                                         ByVal inUnitSystem As UnitSystem, _
                                         ByVal outUnitSystem As UnitSystem) As Volume
        Dim tmpResult As String = ""
        Dim tmpResult1 As String = ""
        Dim uOut1 As typeFundamentalUnits
        Dim uIn As typeFundamentalUnits
        Dim tmpIOU() As String = Nothing
        Dim ioun As Object = Nothing
        Dim InUnitOutUnitResult As New Volume
        Dim ResString As String = ""
        Dim ResString1 As String = ""

        uIn.val = inVolume.value
        uIn.lu = inVolume.Unit

        uOut1.lu = outVolume.Unit

        getDerivedUnitEquation(enumDerivedUnits.eVolume, ioun)
        ConvertAll(ioun, uIn, uOut1, inUnitSystem, outUnitSystem, tmpIOU)
        UnitString(tmpIOU, ioun, ResString, ResString1)

        InUnitOutUnitResult.value = Math.Round(uOut1.val, 5)
        InUnitOutUnitResult.Unit = uOut1.lu
        InUnitOutUnitResult.UnitString = ResString1

        Return InUnitOutUnitResult
    End Function

#End Region

#Region "Moment Of Inertia Conversion"
    ''' <summary>
    ''' Packs the value and two length codes into MomentOfInertia values for the core overload.
    ''' </summary>
    Public Shared Function ConvertMomentOfInertia(ByVal value As Double, _
                                                  ByVal inLengthUnits As LengthUnits, _
                                                  ByVal outLengthUnits As LengthUnits, _
                                                  ByVal inUnitSystem As UnitSystem, _
                                                  ByVal outUnitSystem As UnitSystem) As MomentOfInertia

        Dim inMomentOfInertia As New MomentOfInertia
        Dim outMomentOfInertia As New MomentOfInertia

        inMomentOfInertia.value = value
        inMomentOfInertia.LenghtUnit = inLengthUnits
        outMomentOfInertia.LenghtUnit = outLengthUnits


        Return ConvertMomentOfInertia(inMomentOfInertia, outMomentOfInertia, _
                                       inUnitSystem, outUnitSystem)
    End Function

    ''' <summary>
    ''' Raises the length factor to the fourth power: 1 m^4 gives 100000000 cm^4.
    ''' </summary>
    Public Shared Function ConvertMomentOfInertia(ByVal inMomentOfInertia As MomentOfInertia, _
                                                  ByVal outMomentOfInertia As MomentOfInertia, _
                                                  ByVal inUnitSystem As UnitSystem, _
                                                  ByVal outUnitSystem As UnitSystem) As MomentOfInertia
        Dim tmpResult As String = ""
        Dim tmpResult1 As String = ""
        Dim uOut1 As typeFundamentalUnits
        Dim uIn As typeFundamentalUnits
        Dim tmpIOU() As String = Nothing
        Dim ioun As Object = Nothing
        Dim InUnitOutUnitResult As New MomentOfInertia
        Dim ResString As String = ""
        Dim ResString1 As String = ""

        uIn.val = inMomentOfInertia.value
        uIn.lu = inMomentOfInertia.LenghtUnit

        uOut1.lu = outMomentOfInertia.LenghtUnit

        getDerivedUnitEquation(enumDerivedUnits.eMomentOfInertia, ioun)
        ConvertAll(ioun, uIn, uOut1, inUnitSystem, outUnitSystem, tmpIOU)
        UnitString(tmpIOU, ioun, ResString, ResString1)

        ' With the fourth power, results such as 1 mm^4 in m^4 (0.000000000001) round to 0 at 5
        ' decimals.
        InUnitOutUnitResult.value = Math.Round(uOut1.val, 5)
        InUnitOutUnitResult.LenghtUnit = uOut1.lu
        InUnitOutUnitResult.UnitString = ResString1

        Return InUnitOutUnitResult
    End Function

#End Region

#Region "UDLoad Conversion"
    ''' <summary>
    ''' Integer-code variant of the UDLoad converter, which picks systems from the codes.
    ''' </summary>
    Public Shared Function ConvertUDLoad(ByVal value As Double, _
                                         ByVal inForceUnit As Integer, _
                                         ByVal inLengthUnits As Integer, _
                                         ByVal outForceUnit As Integer, _
                                         ByVal outLengthUnits As Integer) As UDLoad
        Dim inUnitSystem As New UnitSystem
        Dim outUnitSystem As New UnitSystem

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

        ' Length checks come after the force checks and overwrite both systems, so the length
        ' units decide the systems, as in the stress variant.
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

        Dim inUDLoad As New UDLoad
        Dim outUDLoad As New UDLoad

        inUDLoad.value = value
        inUDLoad.Length = inLengthUnits
        inUDLoad.Force = inForceUnit

        outUDLoad.Length = outLengthUnits
        outUDLoad.Force = outForceUnit

        Return ConvertUDLoad(inUDLoad, outUDLoad, inUnitSystem, outUnitSystem)

    End Function

    ''' <summary>
    ''' Caller-supplied systems; packs the codes into two UDLoad values for the core overload.
    ''' </summary>
    Public Shared Function ConvertUDLoad(ByVal value As Double, _
                                         ByVal inForceUnit As ForceUnits, _
                                         ByVal inLengthUnits As LengthUnits, _
                                         ByVal outForceUnit As ForceUnits, _
                                         ByVal outLengthUnits As LengthUnits, _
                                         ByVal inUnitSystem As UnitSystem, _
                                         ByVal outUnitSystem As UnitSystem) As UDLoad

        Dim inUDLoad As New UDLoad
        Dim outUDLoad As New UDLoad

        inUDLoad.value = value
        inUDLoad.Length = inLengthUnits
        inUDLoad.Force = inForceUnit

        outUDLoad.Length = outLengthUnits
        outUDLoad.Force = outForceUnit

        Return ConvertUDLoad(inUDLoad, outUDLoad, inUnitSystem, outUnitSystem)
    End Function

    ''' <summary>
    ''' Force per length: exponents force 1 and length -1. Example in SI: 1 kN/m to N/mm gives 1000
    ''' * 1000^-1 = 1, with UnitString N/mm and rounding to 5 decimals.
    ''' </summary>
    Public Shared Function ConvertUDLoad(ByVal inUDLoad As UDLoad, ByVal outUDLoad As UDLoad, _
                                         ByVal inUnitSystem As UnitSystem, _
                                         ByVal outUnitSystem As UnitSystem) As UDLoad
        Dim tmpResult As String = ""
        Dim tmpResult1 As String = ""
        Dim uOut1 As typeFundamentalUnits
        Dim uIn As typeFundamentalUnits
        Dim tmpIOU() As String = Nothing
        Dim ioun As Object = Nothing
        Dim InUnitOutUnitResult As New UDLoad
        Dim ResString As String = ""
        Dim ResString1 As String = ""

        uIn.val = inUDLoad.value
        uIn.lu = inUDLoad.Length

        uIn.fu = inUDLoad.Force

        uOut1.lu = outUDLoad.Length

        uOut1.fu = outUDLoad.Force

        getDerivedUnitEquation(enumDerivedUnits.eUDLoad, ioun)
        ConvertAll(ioun, uIn, uOut1, inUnitSystem, outUnitSystem, tmpIOU)
        UnitString(tmpIOU, ioun, ResString, ResString1)

        InUnitOutUnitResult.value = Math.Round(uOut1.val, 5)

        InUnitOutUnitResult.Force = uOut1.fu
        InUnitOutUnitResult.Length = uOut1.lu
        InUnitOutUnitResult.UnitString = ResString1

        Return InUnitOutUnitResult
    End Function

#End Region

#Region "Moment Conversion"
    ''' <summary>
    ''' Packs the value and four unit codes into Moment values for the core overload, with
    ''' caller-chosen systems.
    ''' </summary>
    Public Shared Function ConvertMoment(ByVal value As Double, _
                                      ByVal inForceUnit As ForceUnits, _
                                      ByVal inLengthUnits As LengthUnits, _
                                      ByVal outForceUnit As ForceUnits, _
                                      ByVal outLengthUnits As LengthUnits, _
                                      ByVal inUnitSystem As UnitSystem, _
                                      ByVal outUnitSystem As UnitSystem) As Moment

        Dim inMoment As New Moment
        Dim outMoment As New Moment
        inMoment.value = value
        inMoment.LengthUnit = inLengthUnits
        inMoment.ForceUnit = inForceUnit
        outMoment.LengthUnit = outLengthUnits
        outMoment.ForceUnit = outForceUnit

        Return ConvertMoment(inMoment, outMoment, inUnitSystem, outUnitSystem)

    End Function

    ''' <summary>
    ''' Force times length: exponents force 1 and length 1. Example in SI: 1 kNm to Nmm gives 1000 *
    ''' 1000 = 1000000, and the unit text joins the codes without a separator, as Nmm.
    ''' </summary>
    Public Shared Function ConvertMoment(ByVal inMoment As Moment, _
                                         ByVal outMoment As Moment, _
                                         ByVal inUnitSystem As UnitSystem, _
                                         ByVal outUnitSystem As UnitSystem) As Moment
        Dim tmpResult As String = ""
        Dim tmpResult1 As String = ""
        Dim uOut1 As typeFundamentalUnits
        Dim uIn As typeFundamentalUnits
        Dim tmpIOU() As String = Nothing
        Dim ioun As Object = Nothing
        Dim InUnitOutUnitResult As New Moment
        Dim ResString As String = ""
        Dim ResString1 As String = ""

        uIn.val = inMoment.value
        uIn.lu = CType(inMoment.LengthUnit, LengthUnits)
        uIn.fu = CType(inMoment.ForceUnit, ForceUnits)

        uOut1.lu = outMoment.LengthUnit
        uOut1.fu = outMoment.ForceUnit

        getDerivedUnitEquation(enumDerivedUnits.eMoment, ioun)
        ConvertAll(ioun, uIn, uOut1, inUnitSystem, outUnitSystem, tmpIOU)
        UnitString(tmpIOU, ioun, ResString, ResString1)

        InUnitOutUnitResult.value = Math.Round(uOut1.val, 5)

        InUnitOutUnitResult.ForceUnit = uOut1.fu
        InUnitOutUnitResult.LengthUnit = uOut1.lu
        InUnitOutUnitResult.UnitString = ResString1

        Return InUnitOutUnitResult

    End Function
#End Region

#Region "Percentage Conversion"

    ''' <summary>
    ''' Number-unit conversion; unit systems play no part, and the value is not rounded.
    ''' </summary>
    Public Shared Function ConvertPercentage(ByVal value As Double, _
                                   ByVal inNumberUnit As NumberUnits, _
                                   ByVal outNumberUnit As NumberUnits) As Percentage
        Dim inPercentage As New Percentage
        Dim outPercentage As New Percentage

        inPercentage.value = value
        inPercentage.NumberUnit = inNumberUnit
        outPercentage.NumberUnit = outNumberUnit

        Return ConvertPercentage(inPercentage, outPercentage)
    End Function

    ''' <summary>
    ''' Result is the ratio of output to input multipliers times the value. Example: 0.25 uni to pct
    ''' gives 0.25 * 100 / 1 = 25. The returned UnitString is the output code, such as %.
    ''' </summary>
    Private Shared Function ConvertPercentage(ByVal inPercentage As Percentage, _
                                              ByVal outPercentage As Percentage) As Percentage

        Dim cnunit As uNumbers
        Dim unit As uNumbers
        Dim res As New Percentage

        cnunit = DefineNumbers(inPercentage.NumberUnit)
        unit = DefineNumbers(outPercentage.NumberUnit)

        res.value = inPercentage.value * unit.unMultiplier / cnunit.unMultiplier
        res.UnitString = Trim(cnunit.unCode)

        ConvertPercentage.NumberUnit = outPercentage.NumberUnit

        res.UnitString = Trim(unit.unCode)

        ConvertPercentage = res
        Return ConvertPercentage
    End Function

    ''' <summary>
    ''' Takes the units from the arguments, not from inVar.NumberUnit, which is overwritten on the
    ''' local copy. It returns an unrounded value with outNumUnit and its code. Example: 5 pct to
    ''' uni gives 5 * 1 / 100 = 0.05.
    ''' </summary>
    Public Shared Function ConvertPercentage(ByVal inVar As Percentage, _
                                             ByVal inNumUnit As NumberUnits, _
                                             ByVal outNumUnit As NumberUnits) As Percentage
        Dim inNU As uNumbers
        Dim outNU As uNumbers
        Dim outVar As New Percentage
        Dim res As New Percentage
        inVar.NumberUnit = inNumUnit
        outVar.NumberUnit = outNumUnit
        inNU = DefineNumbers(inVar.NumberUnit)
        outNU = DefineNumbers(outVar.NumberUnit)
        outVar.value = inVar.value * outNU.unMultiplier / inNU.unMultiplier
        inVar.UnitString = Trim(inNU.unCode)
        res.NumberUnit = outNumUnit
        res.UnitString = Trim(outNU.unCode)
        res.value = outVar.value
        Return res
    End Function

#End Region

#Region "Density Conversion"
    ''' <summary>
    ''' Picks systems from the mass and length codes; the length checks run last and decide both
    ''' systems.
    ''' </summary>
    Public Shared Function ConvertDensity(ByVal value As Double, _
                                          ByVal inMassUnits As MassUnits, _
                                          ByVal inLengthUnits As LengthUnits, _
                                          ByVal outMassUnits As MassUnits, _
                                          ByVal outLengthUnits As LengthUnits) As Density

        Dim inSystem As New UnitSystem
        Dim oUTSystem As New UnitSystem
        Dim inDen As New Density
        Dim oUTDen As New Density

        If CInt(inMassUnits) > 20 Then
            inSystem = DefineSystemFPS()
        Else
            inSystem = DefineSystemSI()
        End If

        If CInt(outMassUnits) > 20 Then
            oUTSystem = DefineSystemFPS()
        Else
            oUTSystem = DefineSystemSI()
        End If

        If CInt(inLengthUnits) > 20 Then
            inSystem = DefineSystemFPS()
        Else
            inSystem = DefineSystemSI()
        End If

        If CInt(outLengthUnits) > 20 Then
            oUTSystem = DefineSystemFPS()
        Else
            oUTSystem = DefineSystemSI()
        End If

        inDen.value = value
        inDen.Length = inLengthUnits
        inDen.Mass = inMassUnits
        oUTDen.Length = outLengthUnits
        oUTDen.Mass = outMassUnits
        Return ConvertDensity(inDen, oUTDen, inSystem, oUTSystem)

    End Function

    ''' <summary>
    ''' Caller-supplied systems; packs the codes into two Density values for the core overload.
    ''' </summary>
    Public Shared Function ConvertDensity(ByVal value As Double, _
                                          ByVal inMassUnits As MassUnits, _
                                          ByVal inLengthUnits As LengthUnits, _
                                          ByVal outMassUnits As MassUnits, _
                                          ByVal outLengthUnits As LengthUnits, _
                                          ByVal inUnitSystem As UnitSystem, _
                                          ByVal outUnitSystem As UnitSystem) As Density

        Dim inDen As New Density
        Dim outDen As New Density
        inDen.value = value
        inDen.Length = inLengthUnits
        inDen.Mass = inMassUnits
        outDen.Length = outLengthUnits
        outDen.Mass = outMassUnits
        Return ConvertDensity(inDen, outDen, inUnitSystem, outUnitSystem)

    End Function

    ''' <summary>
    ''' Mass per cubed length: exponents mass 1 and length -3. Example in SI: 1 gm/cm^3 to Kg/m^3
    ''' gives a mass factor of 0.001 times the length factor 0.01^-3 = 1000000, so 1000, with
    ''' UnitString kg/m^3.
    ''' </summary>
    Private Shared Function ConvertDensity(ByVal inDensity As Density, _
                                           ByVal outDensity As Density, _
                                           ByVal inUnitSystem As UnitSystem, _
                                            ByVal outUnitSystem As UnitSystem) As Density
        Dim tmpResult As String = ""
        Dim tmpResult1 As String = ""
        Dim uOut1 As typeFundamentalUnits
        Dim uIn As typeFundamentalUnits
        Dim tmpIOU() As String = Nothing
        Dim ioun As Object = Nothing
        Dim InUnitOutUnitResult As New Density
        Dim ResString As String = ""
        Dim ResString1 As String = ""

        uIn.val = inDensity.value
        uIn.lu = inDensity.Length
        uIn.Mu = inDensity.Mass
        ' Force is set to kN only to fill the field; the density exponents leave force at 0.
        uIn.fu = ForceUnits.kN

        uOut1.lu = outDensity.Length
        uOut1.Mu = outDensity.Mass

        uOut1.fu = ForceUnits.kN

        getDerivedUnitEquation(enumDerivedUnits.eDesity, ioun)
        ConvertAll(ioun, uIn, uOut1, inUnitSystem, outUnitSystem, tmpIOU)

        UnitString(tmpIOU, ioun, ResString, ResString1)

        InUnitOutUnitResult.value = Math.Round(uOut1.val, 5)
        InUnitOutUnitResult.Mass = uOut1.Mu
        InUnitOutUnitResult.Length = uOut1.lu
        InUnitOutUnitResult.UnitString = ResString1

        Return InUnitOutUnitResult


    End Function
#End Region

#Region "Velocity Conversion "
    ''' <summary>
    ''' Chooses systems from the length codes only, since time units share one scale. When value is
    ''' 0 no Return runs, and a default Velocity with value 0 comes back.
    ''' </summary>
    Public Shared Function ConvertVelocity( _
       ByVal value As Double, _
             ByVal inTimeUnits As TimeUnits, _
             ByVal outTimeUnits As TimeUnits, _
              ByVal inLengthUnits As LengthUnits, _
             ByVal outLengthUnits As LengthUnits) As Velocity

        Dim inUnitSystem As New UnitSystem
        Dim outUnitSystem As New UnitSystem
        Dim inVel As New Velocity
        Dim outVel As New Velocity

        ' selecting unit system code 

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

        If value <> 0 Then
            inVel.value = value
            inVel.LengthUnit = inLengthUnits
            inVel.TimeUnit = inTimeUnits
            outVel.TimeUnit = outTimeUnits
            outVel.LengthUnit = outLengthUnits
            Return ConvertVelocity(inVel, outVel, inUnitSystem, outUnitSystem)
        End If
    End Function
    ''' <summary>
    ''' Caller-supplied systems; unlike the overload above, it converts a value of 0 normally.
    ''' </summary>
    Public Shared Function ConvertVelocity( _
              ByVal value As Double, _
              ByVal inTimeUnit As TimeUnits, _
              ByVal outTimeUnit As TimeUnits, _
              ByVal inLengthUnits As LengthUnits, _
               ByVal outLengthUnits As LengthUnits, _
                ByVal inUnitSystem As UnitSystem, _
             ByVal outUnitSystem As UnitSystem) As Velocity
        Dim inVel As New Velocity
        Dim outVel As New Velocity
        inVel.value = value
        inVel.LengthUnit = inLengthUnits
        inVel.TimeUnit = inTimeUnit
        outVel.LengthUnit = outLengthUnits
        outVel.TimeUnit = outTimeUnit
        Return ConvertVelocity(inVel, outVel, inUnitSystem, outUnitSystem)
    End Function
    'Unit Conversion Function
    Public Shared Function ConvertVelocity( _
                ByVal inVelocity As Velocity, _
                 ByVal outVelocity As Velocity, _
                ByVal inUnitSystem As UnitSystem, _
                ByVal outUnitSystem As UnitSystem) As Velocity
        ' Core velocity conversion with exponents length 1 and time -1. Example: 1 km/hr to m/s
        ' gives a length factor of 1000 divided by 3600, about 0.27778, with UnitString m/s.
        Dim tmpResult As String = ""
        Dim tmpResult1 As String = ""
        Dim uOut1 As typeFundamentalUnits
        Dim uIn As typeFundamentalUnits
        Dim tmpIOU() As String = Nothing
        Dim ioun As Object = Nothing
        Dim InUnitOutUnitResult As New Velocity
        Dim ResString As String = ""
        Dim ResString1 As String = ""

        uIn.val = inVelocity.value
        uIn.lu = inVelocity.LengthUnit
        uIn.tu = inVelocity.TimeUnit

        uOut1.lu = outVelocity.LengthUnit
        uOut1.tu = outVelocity.TimeUnit

        getDerivedUnitEquation(enumDerivedUnits.eVelocity, ioun)
        ConvertAll(ioun, uIn, uOut1, inUnitSystem, outUnitSystem, tmpIOU)
        UnitString(tmpIOU, ioun, ResString, ResString1)

        ' Unlike the other core converters, the velocity result is returned without rounding.
        InUnitOutUnitResult.value = uOut1.val
        InUnitOutUnitResult.TimeUnit = uOut1.tu
        InUnitOutUnitResult.LengthUnit = uOut1.lu
        InUnitOutUnitResult.UnitString = ResString1

        Return InUnitOutUnitResult
    End Function
#End Region

#End Region

#Region "Data Tables For Unit System"

    ''' <summary>
    ''' Lists every member of the enum whose type comes from a boxed sample value into a table with
    ''' Value and Symbol columns. Enum.GetNames and Enum.GetValues both order members by value, so
    ''' equal indices pair each name with its code.
    ''' </summary>
    Private Shared Function ConvertEnumtoDataTable(ByVal enumType As Object) As DataTable

        Dim vTable As New DataTable
        Dim vDRLength As DataRow
        vTable.Columns.Add(New DataColumn("Value", GetType(System.Int32)))
        vTable.Columns.Add(New DataColumn("Symbol", GetType(System.String)))
        Dim vStrArr As String() = System.Enum.GetNames(enumType.GetType)
        Dim vCountRows As Int32
        Dim values() As Integer = System.Enum.GetValues(enumType.GetType)

        For vCountRows = 0 To vStrArr.Length - 1
            vDRLength = vTable.NewRow
            vDRLength(0) = values(vCountRows)
            vDRLength(1) = vStrArr(vCountRows)
            vTable.Rows.Add(vDRLength)
        Next

        Return vTable

    End Function

    ''' <summary>
    ''' Same table as above but filtered by system, using the enum numbering rule that metric codes
    ''' are below 21 and FPS codes are from 21 up.
    ''' </summary>
    Private Shared Function ConvertEnumtoDataTable(ByVal enumType As Object, ByVal inSystem As Integer) As DataTable

        Dim vTable As New DataTable
        Dim vDRLength As DataRow
        vTable.Columns.Add(New DataColumn("Value", GetType(System.Int32)))
        vTable.Columns.Add(New DataColumn("Symbol", GetType(System.String)))
        Dim vStrArr As String() = System.Enum.GetNames(enumType.GetType)
        Dim vCountRows As Int32
        Dim lowerLimit As Int32
        Dim upperLimit As Int32

        ' System 0 keeps codes strictly between 0 and 20; any other number keeps codes strictly
        ' between 20 and 30, so FPS codes must stay below 30 to be listed.
        If inSystem = 0 Then
            lowerLimit = 0
            upperLimit = 20
        Else
            lowerLimit = 20
            upperLimit = 30
        End If

        Dim values() As Integer = System.Enum.GetValues(enumType.GetType)

        For vCountRows = 0 To vStrArr.Length - 1
            If values(vCountRows) > lowerLimit And values(vCountRows) < upperLimit Then
                vDRLength = vTable.NewRow
                vDRLength(0) = values(vCountRows)
                vDRLength(1) = vStrArr(vCountRows)
                vTable.Rows.Add(vDRLength)
            End If
        Next

        Return vTable

    End Function

    ''' <summary>
    ''' The default LengthUnits value is passed only for its type; its value is never read.
    ''' </summary>
    Public Shared Function GetLengthUnits() As DataTable
        Dim tLen As LengthUnits

        Return ConvertEnumtoDataTable(tLen)

    End Function

    ''' <summary>
    ''' inSys 0 gives the metric length units; any other value gives the FPS ones.
    ''' </summary>
    Public Shared Function GetLengthUnitsBySystem(ByVal inSys As Integer) As DataTable
        Dim tLen As LengthUnits
        Return ConvertEnumtoDataTable(tLen, inSys)

    End Function

    Public Shared Function GetForceUnits() As DataTable
        Dim tForce As ForceUnits
        Return ConvertEnumtoDataTable(tForce)

    End Function

    Public Shared Function GetForceUnitsBySystem(ByVal inSys As Integer) As DataTable
        Dim tForce As ForceUnits
        Return ConvertEnumtoDataTable(tForce, inSys)

    End Function

    Public Shared Function GetMassUnits() As DataTable
        Dim tMass As MassUnits
        Return ConvertEnumtoDataTable(tMass)

    End Function

    Public Shared Function GetMassUnitsBySystem(ByVal inSys As Integer) As DataTable
        Dim tMass As MassUnits
        Return ConvertEnumtoDataTable(tMass, inSys)

    End Function

    Public Shared Function GetTimeUnits() As DataTable
        Dim tTime As TimeUnits
        Return ConvertEnumtoDataTable(tTime)

    End Function

    Public Shared Function GetNumberUnits() As DataTable
        Dim tNum As NumberUnits
        Return ConvertEnumtoDataTable(tNum)
    End Function

    ''' <summary>
    ''' Fixed two-row table with SI as 1 and FPS as 2. These numbers differ from uSysID, which is 0
    ''' for SI and 1 for FPS, and from the by-system getters, where 0 means metric.
    ''' </summary>
    Public Shared Function GetUnitSystem() As DataTable
        Dim vTable As New DataTable
        Dim dr As DataRow

        vTable.Columns.Add(New DataColumn("Value", GetType(System.Int32)))
        vTable.Columns.Add(New DataColumn("Symbol", GetType(System.String)))

        dr = vTable.NewRow
        dr(0) = 1
        dr(1) = "SI"
        vTable.Rows.Add(dr)

        dr = vTable.NewRow
        dr(0) = 2
        dr(1) = "FPS"
        vTable.Rows.Add(dr)

        Return vTable
    End Function

#End Region

End Class
