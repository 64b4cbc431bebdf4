using LANVAFENOracle.Patterns;
using Xunit;

namespace LANVAFENOracle.Tests
{
    /// <summary>
    /// J16: the patterns that score text, and LANVAFENUtil's text and path helpers.
    /// </summary>
    public class PatternTests
    {
        [Fact]
        public void PatternsFindContactData()
        {
            const string text = "Acme, 12 Main St, Ottawa K1A 0B1, CANADA, (613) 555-0100 x12, info@acme.example";
            Assert.Equal("info@acme.example", new EmailPattern().Search(text));
            Assert.Equal("(613) 555-0100 x12", new PhonePattern(cultures.english).Search(text));
            Assert.Equal("K1A 0B1", new PostalPattern(cultures.english).Search(text));
            Assert.Equal("CANADA", new CountryPattern(cultures.english).Search(text));
            // Count is the length of the first match for the regular patterns, the number of
            // countries for CountryPattern.
            Assert.Equal(17, new EmailPattern().Count(text));
            Assert.Equal(2, new CountryPattern(cultures.english).Count("usa and canada"));
            Assert.Equal(new[] { "first line\r" }, new MultiRowPattern().Scan("first line\r\nsecond"));
            Assert.False(new EmailPattern().Contains("no mail @ here"));
            Assert.Equal("", new CountryPattern(cultures.english).Search("France"));
        }

        [Fact]
        public void TextIsStrippedOfTagsCommentsAndSpace()
        {
            Assert.Equal("Acme & Sons", LANVAFENUtil.GetText("  Acme&nbsp;<!-- x -->&amp;\r\n Sons ", false));
            Assert.Equal("Acme & Sons", LANVAFENUtil.GetText("<b>Acme</b> &amp; <script>x()</script>Sons", true));
            Assert.Equal("a b", LANVAFENUtil.StripTags("a<br/>b", " "));
            Assert.False(LANVAFENUtil.HasText("<!-- only -->&nbsp;", false));
            Assert.True(LANVAFENUtil.StringArrayContains(new[] { "table", "tr" }, "TR"));
        }

        [Fact]
        public void ElementsAreScoredAndNamedByPath()
        {
            LANVAFENElement page = new LANVAFENElement(Listing.Page, "TABLE/TR/TD");
            LANVAFENElement cell = page.getNode("TABLE/TR[2]/TD[1]");
            Assert.Equal("TABLE[0]/TR[2]/TD[1]", LANVAFENUtil.genLANVAFENElementPath(cell));
            Assert.Equal("TD[1]", LANVAFENUtil.genLANVAFENElementPath(cell, cell.Parent));
            Assert.Equal("", LANVAFENUtil.genLANVAFENElementPath(cell, cell));
            // Match lengths in one row: the e-mail (17), the phone (14) and "555-010" (7), which
            // the postal pattern reads in the phone.
            Assert.Equal(17 + 14 + 7, LANVAFENUtil.EstimateInformationIndex(page.getNode("TABLE/TR[0]"), cultures.english));
            Assert.Equal(0, LANVAFENUtil.EstimateInformationIndex(page.getNode("TABLE/TR[0]/TD[0]"), cultures.english));
            // Four uniform rows, each with a phone, an e-mail and a postal code.
            Assert.Equal(4 * 10 + 3 * 4 * 100, LANVAFENUtil.EstimateInformationIndex(page.getNode("TABLE").childNodes, cultures.english));
        }
    }
}
