using Xunit;

namespace MilaLia.Reporting.Tests
{
    public class ReportResultTests
    {
        [Fact]
        public void Success_IsTrueOnlyWhenThereIsNoContent()
        {
            Assert.True(new ReportResult().Success);
            Assert.True(new ReportResult { Content = new byte[0] }.Success);
            Assert.False(new ReportResult { Content = new byte[] { 1 } }.Success);
        }
    }
}
