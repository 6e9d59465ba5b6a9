using System;
using Xunit;

namespace Gardatra.Conto.ContractRegistry.Tests
{
    public class CalcPeriodDateTests
    {
        [Theory]
        [InlineData(1, "2024-01-10", 1, "2024-01-17")]
        [InlineData(2, "2024-01-10", 1, "2024-01-20")]
        [InlineData(3, "2024-01-31", 1, "2024-02-29")]
        [InlineData(4, "2024-01-10", -1, "2023-10-10")]
        [InlineData(5, "2024-01-10", 1, "2024-07-10")]
        [InlineData(6, "2024-02-29", -1, "2023-02-28")]
        [InlineData(99, "2024-01-10", 1, "2024-01-10")]
        public void StepsOnePeriodInEitherDirection(int period, string from, int side, string expected)
        {
            Assert.Equal(DateTime.Parse(expected), new CalcPeriodDate().Value(period, DateTime.Parse(from), side));
        }
    }
}
