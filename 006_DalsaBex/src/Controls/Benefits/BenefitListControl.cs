using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using AbFlexTrans;
using DevExpress.XtraEditors;

namespace DalsaBex.Controls.Benefits
{
    /// <summary>
    /// The benefits of the full version, one line each under a title; FullHeight is the height that shows them all.
    /// </summary>
    [Designer(typeof(BenefitListControlDesigner))]
    public class BenefitListControl : XtraUserControl
    {
        private const int LineHeight = 20;
        private readonly LabelControl lblTitle = new LabelControl { Location = new Point(0, 0), AutoSize = true };
        private readonly List<LabelControl> benefits = new List<LabelControl>();

        public BenefitListControl()
        {
            Controls.Add(lblTitle);
        }

        public int Count
        {
            get { return benefits.Count; }
        }

        public int FullHeight
        {
            get { return LineHeight * (benefits.Count + 1); }
        }

        public void Localise(LanguageInfo languageInfo)
        {
            lblTitle.Text = languageInfo.GetEntry("AbCore.DalsaBex.Controls.Benefits.BenefitListControl.lblTitle");
        }

        public void Add(string benefit)
        {
            LabelControl label = new LabelControl { Text = "\u2713 " + benefit, Location = new Point(10, LineHeight * (benefits.Count + 1)), AutoSize = true };
            benefits.Add(label);
            Controls.Add(label);
            Height = FullHeight;
        }

        public void AddRange(IEnumerable<string> benefitTexts)
        {
            foreach (string benefit in benefitTexts)
                Add(benefit);
        }

        public void RemoveAt(int index)
        {
            Controls.Remove(benefits[index]);
            benefits.RemoveAt(index);
            for (int i = index; i < benefits.Count; i++)
                benefits[i].Top = LineHeight * (i + 1);
            Height = FullHeight;
        }

        public void Clear()
        {
            foreach (LabelControl label in benefits)
                Controls.Remove(label);
            benefits.Clear();
            Height = FullHeight;
        }
    }
}
