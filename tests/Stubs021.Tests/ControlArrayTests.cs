using System;
using System.Reflection;
using System.Windows.Forms;
using Microsoft.VisualBasic.Compatibility.VB6;
using Xunit;

namespace Stubs021.Tests
{
    public class ControlArrayTests
    {
        [Fact]
        public void LabelArrayReportsTheIndexOfTheClickedLabel()
        {
            var labels = new LabelArray(new System.ComponentModel.Container());
            Label first = new Label(), second = new Label();
            labels.SetIndex(first, 0);
            labels.SetIndex(second, 3);
            short clicked = -1;
            labels.Click += (sender, e) => clicked = labels.GetIndex((Label)sender);

            typeof(Control).GetMethod("OnClick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(second, new object[] { EventArgs.Empty });

            Assert.Equal(3, clicked);
            Assert.Same(first, labels[0]);
        }
    }
}
