using LANVAFENOracle;
using Xunit;

namespace LANVAFENOracle.Tests
{
    /// <summary>
    /// The element tree keeps the template's tags and is walked by paths.
    /// </summary>
    public class LANVAFENElementTests
    {
        private readonly LANVAFENElement page = new LANVAFENElement(Listing.Page, "TABLE/TR/TD/P/B");

        [Fact]
        public void PathsFindTheNodesOfTheTemplate()
        {
            Assert.Equal("BODY", page.TagName);
            Assert.Equal(new[] { "TABLE", "P" }, new[] { page.childNodes[0].TagName, page.childNodes[1].TagName });
            LANVAFENElement cell = page.getNode("TABLE/TR[2]/TD[1]");
            Assert.Equal("7 Oak Avenue, Boston MA 02112", cell.innerText);
            Assert.Same(page.getNode("TABLE/TR[2]"), cell.Parent);
            Assert.Equal("<a href=\"http://bolt.example/\">Bolt &amp; Sons</a>", page.getNodeInnerHtml("TABLE/TR[1]/TD"));
            Assert.Equal("", page.getNodeInnerHtml(new[] { "TABLE", "TR[7]" }));
            Assert.Null(page.getNode("TABLE/TBODY"));
            Assert.Null(page.getNode(""));
            // The array form gives the inner HTML of every sibling of the last step's node.
            string[] rows = page.getNodeInnerHtmlArray("TABLE/TR[3]");
            Assert.Equal(4, rows.Length);
            Assert.Contains("Drain Experts", rows[3]);
            Assert.Empty(page.getNodeInnerHtmlArray("TABLE/TR[4]"));
            // A list of elements takes one at any position.
            LANVAFENElementBase cells = new LANVAFENElementBase();
            cells.Add(cell);
            cells.Insert(0, cell.Parent);
            Assert.Same(cell.Parent, cells[0]);
            Assert.Equal(1, cells.IndexOf(cell));
        }

        [Fact]
        public void SignaturesDescribeTheStructure()
        {
            string row = "TR{TD{}TD{}TD{}TD{}}";
            Assert.Equal("BODY{TABLE{" + row + row + row + row + "}P{B{}}}", page.Signature);
            Assert.Equal("BODY{TABLE{}P{}}", page.DrillDownSignature(2));
            Assert.Equal("", page.DrillDownSignature(0));
        }

        [Fact]
        public void CatScanAndSliceReadTheTextBetweenChildren()
        {
            LANVAFENElement paragraph = page.getNode("P");
            Assert.Equal("Call  for a quote", paragraph.CatScan(0));
            Assert.Equal("now", paragraph.CatScan(1));
            Assert.Equal("Call now for a quote", paragraph.Slice(0));
            LANVAFENElement row = page.getNode("TABLE/TR[1]");
            Assert.Equal("40 Elm Street, Boston MA 02111(617) 555-0142office@bolt.example", row.CatScan(1));
            // Slice takes the whole text of the children, the linked name too.
            Assert.Equal("Bolt & Sons40 Elm Street, Boston MA 02111(617) 555-0142office@bolt.example", row.Slice(1));
        }

        [Fact]
        public void SizesComeFromAttributesOrAreEstimated()
        {
            LANVAFENElement table = page.getNode("TABLE");
            Assert.Equal(700, table.EstimatedWidth);
            Assert.Equal(800, page.EstimatedWidth);
            // A cell without a width gets its row's share by text length.
            Assert.Equal(248, page.getNode("TABLE/TR/TD[1]").EstimatedWidth);
            Assert.Equal(4 * page.getNode("TABLE/TR").EstimatedHeight, table.EstimatedHeight);
        }

        [Fact]
        public void ATemplateWithTbodyFindsTheRowsOfAPageWrittenWithout()
        {
            LANVAFENElement withBody = new LANVAFENElement(Listing.Page, "TABLE/TBODY/TR/TD");
            Assert.Equal("7 Oak Avenue, Boston MA 02112", withBody.getNode("TABLE/TBODY/TR[2]/TD[1]").innerText);
            // The body is as wide as its first row and as tall as its rows, and so is the table.
            LANVAFENElement rows = withBody.getNode("TABLE/TBODY");
            Assert.Equal(rows.getNode("TR").EstimatedWidth, rows.EstimatedWidth);
            Assert.Equal(4 * rows.getNode("TR").EstimatedHeight, rows.EstimatedHeight);
            Assert.Equal(rows.EstimatedHeight, withBody.getNode("TABLE").EstimatedHeight);
        }
    }
}
