/*
 * Checks PluginBase's static text helpers against literal inputs: stripping tags, cutting between
 * markers, regex group extraction, folding whitespace and wrapping rows in a table. Several
 * helpers take the same page string by ref in turn. The assertions after stripTags only hold if it
 * leaves page with its tags.
 */
using Xunit;

namespace GrabberInterfaces.Tests
{
    /// <summary>
    /// The static text helpers scriptlets cut their pages with.
    /// </summary>
    public class TextHelperTests
    {
        [Fact]
        public void HelpersCutAndCleanPageText()
        {
            string page = "<html><head><script>var x = '<b>';</script></head><body><table><tr><td>Acme</td><td>(617) 555-0100</td></tr></table></body></html>";
            // The script holds a "<b>" inside a quoted string, yet the expected result keeps only
            // the two cell texts, run together with no separator.
            Assert.Equal("Acme(617) 555-0100", PluginBase.stripTags(ref page));
            Assert.Equal("<tr><td>Acme</td><td>(617) 555-0100</td></tr>", PluginBase.ExtractBetwean(ref page, "<table>", "</table>"));
            string rest = page;
            // cutAllBeforeFirst reassigns rest only; page keeps pointing at the full string, so
            // the regex checks below still see the whole page.
            PluginBase.cutAllBeforeFirst(ref rest, "<td>");
            Assert.StartsWith("<td>Acme</td>", rest);
            // getGroup returns the asked group of the first match only, here the first cell's
            // text.
            Assert.Equal("Acme", PluginBase.getGroup("<td>([^<]*)</td>", ref page, 1));
            Assert.Equal(new[] { "Acme", "(617) 555-0100" }, PluginBase.getMatches("<td>([^<]*)</td>", ref page, 1));
            // Without a group index, getMatches returns each whole match rather than a captured
            // group.
            Assert.Equal(new[] { "<td>Acme</td>", "<td>(617) 555-0100</td>" }, PluginBase.getMatches("<td>[^<]*</td>", ref page));
            // Line breaks, tabs and the space after them fold into one space.
            Assert.Equal("Acme Plumbing", PluginBase.makeNiceLine("Acme\r\n\t Plumbing"));
            Assert.Equal("<TABLE><tr></tr></TABLE>", PluginBase.AddTableTag("<tr></tr>"));
            Assert.True(PluginBase.IsNormalString(" x "));
        }

        [Fact]
        public void ScriptsAreCutWithoutTheTextAroundThem()
        {
            string text = "Name: <script>x()</script>Acme <b>Ltd</b>";
            // The script element goes, but the text on both sides of it stays, with its spacing.
            Assert.Equal("Name: Acme Ltd", PluginBase.stripTags(ref text));
            // Text before a stray ">" is cut as broken script output.
            text = "if (a > b) {}<p>Acme</p>";
            Assert.Equal("Acme", PluginBase.stripTags(ref text));
            text = null;
            // Null input gives an empty string rather than an exception.
            Assert.Equal("", PluginBase.stripTags(ref text));
        }

        [Fact]
        public void MissingMarkersExtendToTheEnds()
        {
            string text = "a[b]c";
            Assert.Equal("b", PluginBase.ExtractBetwean(ref text, "[", "]"));
            // "{" is absent, so the cut starts at index 0 and runs to "]", giving "a[b".
            Assert.Equal("a[b", PluginBase.ExtractBetwean(ref text, "{", "]"));
            Assert.Equal("b]c", PluginBase.ExtractBetwean(ref text, "[", ""));
            // The end marker "a" occurs only before "c", so nothing lies between them.
            Assert.Equal("", PluginBase.ExtractBetwean(ref text, "c", "a"));
            // A pattern with no match gives "" rather than null.
            Assert.Equal("", PluginBase.getGroup("(x)", ref text, 1));
            Assert.Equal("<TABLE></TABLE>", PluginBase.AddTableTag(null));
            Assert.False(PluginBase.IsNormalString("  "));
            Assert.Equal("", PluginBase.makeNiceLine(null));
        }
    }
}
