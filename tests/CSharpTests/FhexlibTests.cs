using Xunit;

namespace CSharpTests
{
    public class FhexlibTests
    {
        [Fact]
        public void Placeholder() { Assert.True(new fhex_lib.bin2hex(new byte[0x50000]) != null); }
    }
}
