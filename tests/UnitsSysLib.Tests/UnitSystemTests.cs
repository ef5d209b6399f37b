using System;
using System.IO;
using UnitsSysLib;
using Xunit;

// Converts by the ids of the shipped units/UnitSystem.xml (GARDENIA's enum values: 2 mm, 22 inch,
// 21 ft / lb / pdl, 22 lbf, 1 m / kg / N).
public class UnitSystemTests
{
    static readonly UnitSystem Units = new UnitSystem(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "units", "UnitSystem.xml"));

    static double Convert(DerivedUnits du, int inId, int outId) { return double.Parse(Units.ConvertUnits(1, du, inId, outId)); }

    [Fact]
    public void LengthWithinAndAcrossSystems()
    {
        Assert.Equal(1000, Convert(DerivedUnits.Length, 1, 2), 6);
        Assert.Equal(304.8, Convert(DerivedUnits.Length, 21, 2), 6);
        Assert.Equal(1 / 25.4, Convert(DerivedUnits.Length, 2, 22), 6);
    }

    [Fact]
    public void MassAcrossSystems()
    {
        Assert.Equal(0.453592, Convert(DerivedUnits.Mass, 21, 1), 6);
        Assert.Equal(1 / 0.453592, Convert(DerivedUnits.Mass, 1, 21), 6);
    }

    [Fact]
    public void ForceAcrossSystemsBothWays()
    {
        Assert.Equal(4.448222, Convert(DerivedUnits.Force, 22, 1), 5);
        Assert.Equal(0.224809, Convert(DerivedUnits.Force, 1, 22), 5);
    }

    [Fact]
    public void StressRoutesTheSecondPairToForce()
    {
        // Derived unit 7 (stress, force per length squared): 1 N/mm^2 is 1000 kN/m^2.
        Assert.Equal(1000, double.Parse(Units.ConvertUnits(1, 7, 2, 1, 1, 2)), 6);
    }
}
