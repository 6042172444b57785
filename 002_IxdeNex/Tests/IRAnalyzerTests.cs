using Xunit;

namespace IxdeNex.Tests
{
    public class IRAnalyzerTests
    {
        [Fact]
        public void Placeholder() { }
    }
}
