/*
 * Builds LANVAFENOracle objects over the listing pages and reads their results through
 * ITableProvider. The Rows helper turns any table into string arrays. The tests check which
 * element becomes the information area and how GoUp, GoDown and SetCurrentLayerIndex move the
 * current layer. They also check the columns and cell texts each layer gives, and that
 * Collectables add attribute columns. A DataGridView bound to a table shows the same rows.
 */
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using LANVAFENOracle.Patterns;
using TableProvider;
using Xunit;

namespace LANVAFENOracle.Tests
{
    /// <summary>
    /// The oracle finds the listing's rows and hands them on as table providers.
    /// </summary>
    public class LANVAFENOracleTests
    {
        private readonly LANVAFENOracle oracle = new LANVAFENOracle(Listing.Page, "TABLE/TR/TD", cultures.english);

        /// <summary>
        /// For each index below Count, reads every column descriptor from GetItemProperties(null)
        /// off table[i] and casts the value to string.
        /// </summary>
        private static string[][] Rows(ITableProvider table)
        {
            PropertyDescriptorCollection columns = table.GetItemProperties(null);
            return Enumerable.Range(0, table.Count).Select(i => columns.Cast<PropertyDescriptor>().Select(c => (string)c.GetValue(table[i])).ToArray()).ToArray();
        }

        [Fact]
        public void TreeTableGivesOneRowPerFirm()
        {
            // The table fills enough of the page to be its information area. Its layer is
            // predicted, and the firms are one layer up.
            Assert.Equal("TABLE", oracle.InfoArea.childNodes[0].TagName);
            Assert.Equal(1, oracle.InfoArea.childNodes.Count);
            Assert.Equal(1, oracle.InfoArea.FindMostPossibleLayerIndex());
            LANVAFENOracleTreeTable table = oracle.GetOracleTreeTable();
            // GetOracleTreeTable starts on layer 0, while the constructor that takes only the
            // information area starts on the predicted layer, 1.
            Assert.Equal(0, table.CurrentLayerIndex);
            // Made from the information area alone, a table starts on its most probable layer.
            Assert.Equal(1, new LANVAFENOracleTreeTable(oracle.InfoArea).CurrentLayerIndex);
            // One GoUp reaches the firm rows: four columns named by TD index. Row 1 is the second
            // firm, with the "&amp;" of its name decoded.
            table.GoUp();
            Assert.Equal(new[] { "Column:TD[0]", "Column:TD[1]", "Column:TD[2]", "Column:TD[3]" }, table.GetItemProperties(null).Cast<PropertyDescriptor>().Select(c => c.DisplayName));
            string[][] rows = Rows(table);
            Assert.Equal(4, rows.Length);
            Assert.Equal(new[] { "Bolt & Sons", "40 Elm Street, Boston MA 02111", "(617) 555-0142", "office@bolt.example" }, rows[1]);
        }

        [Fact]
        public void ColumnsOfRowsThatMixTagsReadEveryField()
        {
            LANVAFENOracleTreeTable firms = new LANVAFENOracle(Listing.MixedTags, "DIV/H3/P/SPAN/A", cultures.english).GetOracleTreeTable();
            // Row 1 is the second DIV; its four differently tagged children fill the four columns
            // in order.
            Assert.Equal(new[] { "Bay Shingles", "4 Cove St, Halifax", "(902) 555-0188", "mail" }, Rows(firms)[1]);
            // A row that begins with a TH counts its TDs apart from it.
            LANVAFENOracleTreeTable rows = new LANVAFENOracle(Listing.HeadedRows, "TABLE/TR/TH/TD", cultures.english).GetOracleTreeTable();
            // Layer 1 holds the TR rows; row 2 is the third one, whose TH text comes first.
            rows.SetCurrentLayerIndex(1);
            Assert.Equal(new[] { "Cape Roof", "90 Harbour Dr", "(902) 555-0111" }, Rows(rows)[2]);
        }

        [Fact]
        public void ABoundGridShowsTheRowsOfAnOracleTable()
        {
            LANVAFENOracleTreeTable table = oracle.GetOracleTreeTable();
            table.GoUp();
            using (Form form = new Form())
            using (DataGridView grid = new DataGridView())
            {
                form.Controls.Add(grid);
                grid.DataSource = table;
                form.Show();
                // DoEvents lets the shown form and the bound grid handle pending messages before
                // the rows are counted.
                Application.DoEvents();
                Assert.Equal(4, grid.RowCount);
                // Row 2's first cell holds the third firm's linked name.
                Assert.Equal("Pipe Masters", grid.Rows[2].Cells[0].FormattedValue);
            }
        }

        [Fact]
        public void CollectablesAddTheTextAndAttributesOfTheirTags()
        {
            Collectables collectables = new Collectables();
            collectables.Add(new Collectable("A", new[] { "href" }));
            LANVAFENOracleTreeTable table = oracle.GetOracleTreeTable(collectables);
            table.SetCurrentLayerIndex(1);
            // The href column comes right after the first cell's text column. Row 2 therefore has
            // five values: name, link, then the other three cells.
            Assert.Equal(">TD[0]/A[0]:href", table.GetSchema().ToArray()[1].DisplayName);
            Assert.Equal(new[] { "Pipe Masters", "http://pipe.example/", "7 Oak Avenue, Boston MA 02112", "(617) 555-0199", "mail@pipe.example" }, Rows(table)[2]);
            // An image has no text; its attributes are collected all the same.
            Collectables images = new Collectables();
            images.Add(new Collectable("IMG", new[] { "src" }));
            LANVAFENOracleTreeTable logos = new LANVAFENOracle("<table><tr><td><img src=\"acme.png\"></td><td>Acme</td></tr><tr><td><img src=\"bolt.png\"></td><td>Bolt</td></tr></table>", "TABLE/TR/TD", cultures.english).GetOracleTreeTable(images);
            logos.SetCurrentLayerIndex(1);
            // The image cell adds only its src, since it has no text; then comes the name cell.
            Assert.Equal(new[] { "bolt.png", "Bolt" }, Rows(logos)[1]);
        }

        [Fact]
        public void LayerTableMovesBetweenLayers()
        {
            LANVAFENOracleTable table = oracle.GetOracleTable();
            // Layer 0 has a single item, and GoDown from it leaves the index at 0.
            Assert.Equal(1, table.Count);
            table.GoDown();
            Assert.Equal(0, table.CurrentLayerIndex);
            table.GoUp();
            // One layer up, row 0 is the first firm's whole text in one column, with its cells
            // joined by spaces.
            Assert.Equal(new[] { "Acme Plumbing 12 Main Street, Boston MA 02110 (617) 555-0100 info@acme.example" }, Rows(table)[0]);
            table.GoUp();
            table.GoUp();
            // Two more GoUp calls leave the index at 2, not 3, so 2 is the highest layer here.
            Assert.Equal(2, table.CurrentLayerIndex);
            // Each cell comes with the text its row holds between the cells.
            Assert.Equal(16, table.Count);
            // Item 6 is 1 * 4 + 2: the second row's third cell, the phone. It is preceded by the
            // row's CatScan(1) text.
            Assert.Equal(new[] { "40 Elm Street, Boston MA 02111(617) 555-0142office@bolt.example", "(617) 555-0142" }, Rows(table)[6]);
            // An index below zero gives null rather than throwing.
            Assert.Null(table[-1]);
        }
    }
}
