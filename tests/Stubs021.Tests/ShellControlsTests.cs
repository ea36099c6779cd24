using System.IO;
using System.Linq;
using System.Windows.Forms;
using LogicNP.FolderViewControl;
using Xunit;

namespace Stubs021.Tests
{
    public class ShellControlsTests
    {
        private static string TestFolder(params string[] subfolders)
        {
            string root = Path.Combine(Path.GetTempPath(), "fv" + Path.GetRandomFileName());
            foreach (var s in subfolders) Directory.CreateDirectory(Path.Combine(root, s));
            return root;
        }

        [Fact]
        public void FolderViewListsTheSubfoldersOfItsRoot()
        {
            string root = TestFolder("Beta", "alpha", Path.Combine("alpha", "inner"));
            using (var tree = new FolderView())
            {
                tree.RootFolder = root;
                var top = (FOVTreeNode)tree.Nodes[0];
                Assert.Equal(root, top.Path);
                Assert.Equal(new[] { "alpha", "Beta" }, top.Nodes.Cast<FOVTreeNode>().Select(n => n.Text));
            }
        }

        [Fact]
        public void NodeAddHandlerCanDropNodesAndSelectNodeOpensTheWay()
        {
            string root = TestFolder(Path.Combine("keep", "deep"), "skip");
            using (var tree = new FolderView())
            {
                tree.NodeAdd += (s, e) => { if (e.Node.Text == "skip") e.Node.Delete(); };
                tree.RootFolder = root;

                Assert.True(tree.SelectNode(Path.Combine(root, "keep", "deep"), true));
                Assert.Equal("deep", tree.SelectedNode.Text);
                Assert.False(tree.SelectNode(Path.Combine(root, "skip"), true));
                var names = new System.Collections.Generic.List<string>();
                for (var n = tree.GetFirstNode(); n != null; n = tree.GetNextNode()) names.Add(n.Text);
                Assert.Equal(new[] { Path.GetFileName(root), "keep", "deep" }, names);
            }
        }
    }
}
