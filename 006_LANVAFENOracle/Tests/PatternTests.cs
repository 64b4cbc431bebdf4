/*
 * Runs the contact-data patterns over fixed strings and checks what Search, Scan, Count and
 * Contains return. It then tests LANVAFENUtil's text cleaning, element path naming and information
 * scoring on the listing page. The expected values fix exact match boundaries, such as a phone
 * keeping its extension.
 */
using LANVAFENOracle.Patterns;
using Xunit;

namespace LANVAFENOracle.Tests
{
    /// <summary>
    /// The patterns that score text, and LANVAFENUtil's text and path helpers.
    /// </summary>
    public class PatternTests
    {
        [Fact]
        public void PatternsFindContactData()
        {
            const string text = "Acme, 12 Main St, Ottawa K1A 0B1, CANADA, (613) 555-0100 x12, info@acme.example";
            Assert.Equal("info@acme.example", new EmailPattern().Search(text));
            // The match runs through the " x12" extension, not just the number.
            Assert.Equal("(613) 555-0100 x12", new PhonePattern(cultures.english).Search(text));
            Assert.Equal("K1A 0B1", new PostalPattern(cultures.english).Search(text));
            Assert.Equal("CANADA", new CountryPattern(cultures.english).Search(text));
            // Scan gives every match and Count their number; CountryPattern counts each country once.
            const string two = "Ann Lee, ann@acme.example, (613) 555-0100\nBo Chan, bo@bolt.example, 613-555-0199";
            Assert.Equal(new[] { "ann@acme.example", "bo@bolt.example" }, new EmailPattern().Scan(two));
            Assert.Equal(2, new EmailPattern().Count(two));
            Assert.Equal(new[] { "(613) 555-0100", "613-555-0199" }, new PhonePattern(cultures.english).Scan(two));
            Assert.Equal(2, new PhonePattern(cultures.english).Count(two));
            Assert.Equal(new[] { "K1A 0B1", "H2X 1Y4" }, new PostalPattern(cultures.english).Scan("K1A 0B1 or H2X 1Y4"));
            Assert.Equal(2, new PostalPattern(cultures.english).Count("K1A 0B1 or H2X 1Y4"));
            // Lower-case names count too, as the upper-case "CANADA" does above.
            Assert.Equal(2, new CountryPattern(cultures.english).Count("usa and canada"));
            // Rows are split at "\n" only, so the first keeps its "\r".
            Assert.Equal(new[] { "first line\r", "second" }, new MultiRowPattern().Scan("first line\r\nsecond"));
            Assert.Equal(2, new MultiRowPattern().Count("first line\r\nsecond"));
            Assert.False(new EmailPattern().Contains("no mail @ here"));
            // No match gives an empty string, not null.
            Assert.Equal("", new CountryPattern(cultures.english).Search("France"));
        }

        [Fact]
        public void TextIsStrippedOfTagsCommentsAndSpace()
        {
            // Comments and "&nbsp;" go, "&amp;" is decoded, and line breaks with runs of space
            // fold into one space. The ends are trimmed.
            Assert.Equal("Acme & Sons", LANVAFENUtil.GetText("  Acme&nbsp;<!-- x -->&amp;\r\n Sons ", false));
            Assert.Equal("Acme & Sons", LANVAFENUtil.GetText("<b>Acme</b> &amp; <script>x()</script>Sons", true));
            // Text between two scripts stays.
            Assert.Equal("Acme Sons", LANVAFENUtil.GetText("<script>\nx()\n</script>Acme <script>y()</script>Sons", true));
            Assert.Equal("a b", LANVAFENUtil.StripTags("a<br/>b", " "));
            Assert.False(LANVAFENUtil.HasText("<!-- only -->&nbsp;", false));
            // The lookup ignores case: "TR" matches "tr".
            Assert.True(LANVAFENUtil.StringArrayContains(new[] { "table", "tr" }, "TR"));
        }

        [Fact]
        public void ElementsAreScoredAndNamedByPath()
        {
            LANVAFENElement page = new LANVAFENElement(Listing.Page, "TABLE/TR/TD");
            LANVAFENElement cell = page.getNode("TABLE/TR[2]/TD[1]");
            // From the root every step is named with its index, TABLE[0] too. Relative to the
            // parent only the last step remains, and relative to itself nothing does.
            Assert.Equal("TABLE[0]/TR[2]/TD[1]", LANVAFENUtil.genLANVAFENElementPath(cell));
            Assert.Equal("TD[1]", LANVAFENUtil.genLANVAFENElementPath(cell, cell.Parent));
            Assert.Equal("", LANVAFENUtil.genLANVAFENElementPath(cell, cell));
            // Matches in one row: the e-mail, the phone and "555-010", which the postal pattern
            // reads in the phone.
            Assert.Equal(1 + 1 + 1, LANVAFENUtil.EstimateInformationIndex(page.getNode("TABLE/TR[0]"), cultures.english));
            // A name cell alone scores 0.
            Assert.Equal(0, LANVAFENUtil.EstimateInformationIndex(page.getNode("TABLE/TR[0]/TD[0]"), cultures.english));
            // Four uniform rows, each with a phone, an e-mail and a postal code.
            Assert.Equal(4 * 10 + 3 * 4 * 100, LANVAFENUtil.EstimateInformationIndex(page.getNode("TABLE").childNodes, cultures.english));
        }
    }
}
