using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraPrinting;
using DevExpress.XtraPrintingLinks;
using Xunit;

namespace DevExpress.XtraGrid.Tests
{
    public class Account
    {
        public int ID { get; set; }
        public int ParentID { get; set; }
        public string Name { get; set; }
        public decimal Balance { get; set; }
    }

    public class GridTests
    {
        static readonly List<Account> Accounts = new List<Account>
        {
            new Account { ID = 1, Name = "Cash", Balance = 10.5m },
            new Account { ID = 2, ParentID = 1, Name = "Bank", Balance = 200m },
            new Account { ID = 3, ParentID = 1, Name = "Savings", Balance = 5m },
        };

        static GridControl Grid(out GridView view)
        {
            var grid = new GridControl { Dock = DockStyle.Fill };
            view = new GridView();
            view.Columns.AddRange(new[]
            {
                new GridColumn { FieldName = "Name", Caption = "Account", Visible = true, VisibleIndex = 0 },
                new GridColumn { FieldName = "Balance", Caption = "Balance", Visible = true, VisibleIndex = 1 },
            });
            grid.MainView = view;
            grid.DataSource = Accounts;
            return grid;
        }

        [Fact]
        public void GridBoundToListShowsItsRows()
        {
            using (var form = new Form { Size = new Size(400, 200) })
            {
                var grid = Grid(out var view);
                form.Controls.Add(grid);
                form.Show();
                Application.DoEvents();
                var dgv = grid.Controls.OfType<DataGridView>().Single();
                Assert.Equal(3, dgv.Rows.Count);
                Assert.Equal("Account", dgv.Columns[0].HeaderText);
                Assert.Equal("Bank", dgv.Rows[1].Cells[0].FormattedValue);
                if (Environment.GetEnvironmentVariable("DXG_SHOT") is string shot)
                    using (var bmp = new Bitmap(form.Width, form.Height)) { using (var g = Graphics.FromImage(bmp)) g.CopyFromScreen(form.Location, Point.Empty, form.Size); bmp.Save(shot); }
                view.FocusedRowHandle = 2;
                Assert.Same(Accounts[2], view.GetFocusedRow());
            }
        }

        [Fact]
        public void ExportsWriteTheGridData()
        {
            var grid = Grid(out _);
            var dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName;
            grid.ExportToText(Path.Combine(dir, "a.txt"));
            Assert.Equal("Account\tBalance", File.ReadLines(Path.Combine(dir, "a.txt")).First());
            Assert.Contains("Savings\t5", File.ReadAllText(Path.Combine(dir, "a.txt")));

            var link = new CompositeLink(new PrintingSystem()) { Landscape = true };
            link.Links.Add(new PrintableComponentLink { Component = grid });
            link.CreateDocument();
            link.PrintingSystem.ExportToHtml(Path.Combine(dir, "a.html"));
            Assert.Contains("<td>Bank</td><td>200</td>", File.ReadAllText(Path.Combine(dir, "a.html")));
            link.PrintingSystem.ExportToPdf(Path.Combine(dir, "a.pdf"));
            var pdf = File.ReadAllText(Path.Combine(dir, "a.pdf"));
            Assert.StartsWith("%PDF-1.4", pdf);
            Assert.Contains("(Savings) Tj", pdf);
            Directory.Delete(dir, true);
        }
    }
}
