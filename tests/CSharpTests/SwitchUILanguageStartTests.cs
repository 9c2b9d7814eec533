using Xunit;

namespace CSharpTests
{
    public class SwitchUILanguageStartTests
    {
        [Fact]
        public void ProgramTypeIsTheEntryPoint()
        {
            var entry = typeof(SwitchUILanguage.Form1).Assembly.EntryPoint;
            Assert.NotNull(entry);
        }
    }
}
