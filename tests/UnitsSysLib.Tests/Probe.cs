using Xunit;
public class Probe { [Fact] public void Converts() { Assert.Equal(1000.0, GARDENIA.UnitSystems.ConvertLength(1, GARDENIA.UnitSystems.LengthUnits.m, GARDENIA.UnitSystems.LengthUnits.mm).value, 6); } }
