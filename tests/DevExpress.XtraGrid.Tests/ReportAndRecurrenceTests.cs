using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using DevExpress.XtraReports.UI;
using DevExpress.XtraScheduler;
using DevExpress.XtraScheduler.Xml;
using Xunit;

namespace DevExpress.XtraGrid.Tests
{
    public class ReportAndRecurrenceTests
    {
        [Fact]
        public void RecurrenceInfoReadBackFromItsXmlIsEqual()
        {
            var info = new RecurrenceInfo { Type = RecurrenceType.Monthly, Start = new DateTime(2024, 1, 31), WeekOfMonth = WeekOfMonth.Last, WeekDays = WeekDays.Friday, Periodicity = 2, AllDay = true, OccurrenceCount = 1 };
            var xml = new RecurrenceInfoXmlPersistenceHelper(info, DateSavingType.LocalTime).ToXml();
            var back = new RecurrenceInfoXmlPersistenceHelper(new RecurrenceInfo(), DateSavingType.LocalTime).FromXml(xml);
            Assert.Equal(info, back);
        }

        class Row { public string Name { get; set; } }

        [Fact]
        public void ReportExportWritesADetailLinePerRow()
        {
            var report = new XtraReport { DataSource = new List<Row> { new Row { Name = "first" }, new Row { Name = "second" } } };
            var label = new XRLabel { Name = "lblName", Size = new Size(200, 20) };
            label.DataBindings.Add(new XRBinding("Text", null, "Name"));
            label.BeforePrint += (s, e) => label.Text = label.Text.ToUpper();
            var detail = new DetailBand { Height = 20 };
            detail.Controls.Add(label);
            report.Bands.Add(detail);
            report.CreateDocument();
            var path = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".txt");
            report.ExportToText(path);
            Assert.Equal(new[] { "lblName", "FIRST", "SECOND" }, File.ReadAllLines(path));
            File.Delete(path);
        }
    }
}
