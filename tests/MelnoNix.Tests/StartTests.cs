using Xunit;

namespace MelnoNix.Tests
{
    public class StartTests
    {
        [Fact]
        public void UnitsTableListsMetres()
        {
            Assert.True(new Units().GetUnits().Rows.Count > 0);
        }
    }
}
