using System.Windows.Forms.Design;
using System.ComponentModel.Design;
using System.Windows.Forms;
using System;

namespace DalsaBex.Controls.Benefits {
    class BenefitListControlDesigner : ControlDesigner {
        private DesignerVerbCollection m_Verbs;

        public override DesignerVerbCollection Verbs {
            get {
                if (m_Verbs == null) {
                    m_Verbs = new DesignerVerbCollection();
                    m_Verbs.Add(new DesignerVerb("Add Benefit", new EventHandler(OnFirstItemSelected)));
                    m_Verbs.Add(new DesignerVerb("Remove Benefit", new EventHandler(OnSecondItemSelected)));
                }
                return m_Verbs;
            }
        }

        private BenefitListControlDesigner() : base() { }

        private void OnFirstItemSelected(object sender, EventArgs args) {
            BenefitListControl benefitListControl = this.Component as BenefitListControl;
            benefitListControl.Add(string.Format("Benefit {0}", benefitListControl.Count + 1));
        }

        private void OnSecondItemSelected(object sender, EventArgs args) {
            BenefitListControl benefitListControl = this.Component as BenefitListControl;
            benefitListControl.RemoveAt(benefitListControl.Count - 1);
        }
    }
}
