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
    }
}
