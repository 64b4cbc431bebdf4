/*
 * Binds an element tree parsed from the listing page to LANVAFENElementTreeView on a shown form.
 * It checks the node count, each node's tag text and that a node's Tag is the element object
 * itself. The same count must come back after RebuildTree.
 */
using System.Windows.Forms;
using LANVAFENOracle.Controls;
using Xunit;

namespace LANVAFENOracle.Tests
{
    /// <summary>
    /// The tree view shows an element tree under a BODY node, each node tagged with its
    /// element.
    /// </summary>
    public class LANVAFENElementTreeViewTests
    {
        [Fact]
        public void TreeShowsEveryElementTaggedWithIt()
        {
            LANVAFENElement page = new LANVAFENElement(Listing.Page, "TABLE/TR/TD");
            using (Form form = new Form())
            using (LANVAFENElementTreeView tree = new LANVAFENElementTreeView())
            {
                form.Controls.Add(tree);
                form.Show();
                tree.DataSource = page;
                // DoEvents lets the shown form handle its pending messages before the tree is
                // read.
                Application.DoEvents();
                Assert.Equal(1 + 4 + 16, tree.Count);
                TreeNode body = tree.Nodes[0];
                Assert.Equal("BODY", body.Text);
                TreeNode cell = body.Nodes[0].Nodes[3].Nodes[2];
                Assert.Equal("TD", cell.Text);
                Assert.Same(page.getNode("TABLE/TR[3]/TD[2]"), cell.Tag);
                tree.RebuildTree();
                Assert.Equal(21, tree.Count);
            }
        }
    }
}
