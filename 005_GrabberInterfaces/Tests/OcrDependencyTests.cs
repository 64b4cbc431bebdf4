using System.IO;
using System.Reflection;
using BraviVia;
using Xunit;

namespace GrabberInterfaces.Tests
{
    /// <summary>
    /// A scriptlet that depends on MODI is checked by OCR of the sample image, through the MODI
    /// interop, when it is made. There is no COM here, so OCR is turned off.
    /// </summary>
    public class OcrDependencyTests
    {
        private static bool OcrAvailable(PluginBase scriptlet)
        {
            return (bool)typeof(PluginBase).GetField("OCRavailable", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(scriptlet);
        }

        [Fact]
        public void WithoutModiOcrIsTurnedOff()
        {
            Assert.True(File.Exists(Path.Combine(LANVAFENClassBase.AppFolder(), "Other", "OCRSampleSource.bmp")));
            using (OcrScriptlet scriptlet = new OcrScriptlet())
            {
                Assert.False(OcrAvailable(scriptlet));
            }
            using (Scriptlet scriptlet = new Scriptlet())
            {
                Assert.True(OcrAvailable(scriptlet));
            }
        }
    }
}
