using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using DevExpress.XtraBars;
using DevExpress.XtraBars.Docking;
using DevExpress.XtraNavBar;
using Xunit;

namespace DevExpress.XtraBars.Tests
{
    public class BarsTests
    {
        [Fact]
        public void AWindowWithBarsADockPanelAndANavBarShowsThemAndRaisesClicks()
        {
            using (var form = new Form { Size = new Size(600, 400) })
            {
                var manager = new BarManager();
                var bar = new Bar { BarName = "Tools" };
                var top = new BarDockControl { Dock = DockStyle.Top };
                var open = new BarButtonItem { Caption = "Open", Tag = 7, ItemShortcut = new BarShortcut(Keys.Control | Keys.O) };
                var sortA = new BarButtonItem { Caption = "A-Z", GroupIndex = 1 };
                var sortZ = new BarButtonItem { Caption = "Z-A", GroupIndex = 1 };
                manager.BeginInit();
                manager.Bars.Add(bar);
                manager.DockControls.Add(top);
                manager.Form = form;
                manager.Items.AddRange(new BarItem[] { open, sortA, sortZ });
                bar.LinksPersistInfo.AddRange(new[] { new LinkPersistInfo(open), new LinkPersistInfo(sortA, true), new LinkPersistInfo(sortZ) });
                manager.EndInit();

                var panel = new DockPanel { Text = "Projects", Dock = DockingStyle.Left, Size = new Size(200, 300) };
                var container = new ControlContainer();
                var nav = new NavBarControl { Dock = DockStyle.Fill };
                var shoots = new NavBarGroup("Shoots") { Expanded = true };
                panel.Controls.Add(container);
                container.Controls.Add(nav);
                nav.Groups.Add(shoots);
                var link = shoots.ItemLinks.Add(new NavBarItem("2009-01 Yellowstone"));
                var docks = new DockManager();
                docks.BeginInit();
                docks.Form = form;
                docks.RootPanels.Add(panel);
                docks.EndInit();
                form.Show();
                Application.DoEvents();

                BarItem clicked = null;
                open.ItemClick += (s, e) => clicked = e.Item;
                var strip = top.Controls.OfType<ToolStrip>().Single();
                Assert.True(top.Height > 0 && strip.Visible && panel.Visible && nav.Visible);
                strip.Items[0].PerformClick();
                Assert.Same(open, clicked);
                clicked = null;
                typeof(Form).GetMethod("OnKeyDown", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(form, new object[] { new KeyEventArgs(Keys.Control | Keys.O) });
                Assert.Same(open, clicked);

                sortA.PerformClick();
                sortZ.PerformClick();
                Assert.True(sortZ.Down && !sortA.Down);

                NavBarItemLink linkClicked = null;
                nav.LinkClicked += (s, e) => linkClicked = e.Link;
                var hit = nav.CalcHitInfo(new Point(40, 30));
                Assert.Same(link, hit.Link);
                typeof(Control).GetMethod("OnMouseClick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(nav, new object[] { new MouseEventArgs(MouseButtons.Left, 1, 40, 30, 0) });
                Assert.Same(link, linkClicked);
            }
        }
    }
}
