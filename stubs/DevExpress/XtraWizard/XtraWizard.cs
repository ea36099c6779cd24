// Stands in for DevExpress.XtraWizard: a wizard control that shows one page at a time under a title line, with
// Back/Next/Finish/Cancel buttons that raise the wizard's events.
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.LookAndFeel;

namespace DevExpress.XtraWizard
{
    public enum WizardStyle { Wizard97, WizardAero }

    public class BaseWizardPage : Panel
    {
        bool allowBack = true, allowNext = true, allowCancel = true;
        public bool AllowBack { get { return allowBack; } set { allowBack = value; Owner?.UpdateButtons(); } }
        public bool AllowNext { get { return allowNext; } set { allowNext = value; Owner?.UpdateButtons(); } }
        public bool AllowCancel { get { return allowCancel; } set { allowCancel = value; Owner?.UpdateButtons(); } }
        public WizardControl Owner => Parent as WizardControl;
        public override string Text { get { return base.Text; } set { base.Text = value; Owner?.UpdateHeader(); } }
    }

    public class WizardPage : BaseWizardPage
    {
    }

    public class WelcomeWizardPage : BaseWizardPage
    {
    }

    public class CompletionWizardPage : BaseWizardPage
    {
        public string FinishText { get; set; } = "";
    }

    public class WizardPageCollection : CollectionBase
    {
        readonly WizardControl owner;
        internal WizardPageCollection(WizardControl owner) { this.owner = owner; }
        public BaseWizardPage this[int index] => (BaseWizardPage)List[index];
        // A page added again moves to the end, so AddRange after Controls.Add gives the designer's order.
        public int Add(BaseWizardPage page) { if (List.Contains(page)) List.Remove(page); return List.Add(page); }
        public void AddRange(BaseWizardPage[] pages) { foreach (var p in pages) Add(p); }
        public int IndexOf(BaseWizardPage page) { return List.IndexOf(page); }
        public bool Contains(BaseWizardPage page) { return List.Contains(page); }
        protected override void OnInsertComplete(int index, object value) { owner.OnPageAdded((BaseWizardPage)value); }
    }

    public class WizardCommandButtonClickEventArgs : EventArgs
    {
        public WizardCommandButtonClickEventArgs(BaseWizardPage page) { Page = page; }
        public BaseWizardPage Page { get; }
        public bool Handled { get; set; }
    }
    public delegate void WizardCommandButtonClickEventHandler(object sender, WizardCommandButtonClickEventArgs e);

    public class WizardControl : Control, ISupportInitialize
    {
        readonly Label title = new Label { Font = new Font(Control.DefaultFont.FontFamily, 12f, FontStyle.Bold), AutoEllipsis = true };
        readonly Label description = new Label { AutoEllipsis = true };
        readonly Button back = new Button { Text = "< Back" }, next = new Button { Text = "Next >" }, cancel = new Button { Text = "Cancel" };
        BaseWizardPage selected;
        string nextText = "Next >", finishText = "Finish";

        public WizardControl()
        {
            Pages = new WizardPageCollection(this);
            Controls.AddRange(new Control[] { title, description, back, next, cancel });
            back.Click += (s, e) => GoBack();
            next.Click += (s, e) => { if (IsLast) Finish(); else GoNext(); };
            cancel.Click += (s, e) => Cancel();
        }

        public event WizardCommandButtonClickEventHandler NextClick;
        public event WizardCommandButtonClickEventHandler PrevClick;
        public event CancelEventHandler FinishClick;
        public event CancelEventHandler CancelClick;

        public WizardPageCollection Pages { get; }
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public WizardStyle WizardStyle { get; set; }
        bool useCancel = true;
        public string NextText { get { return nextText; } set { nextText = value; UpdateButtons(); } }
        public string PreviousText { get { return back.Text; } set { back.Text = value; } }
        public string CancelText { get { return cancel.Text; } set { cancel.Text = value; } }
        public string FinishText { get { return finishText; } set { finishText = value; UpdateButtons(); } }

        bool pageSet;
        public BaseWizardPage SelectedPage { get { return selected; } set { pageSet = true; ShowPage(value); } }
        public int SelectedPageIndex { get { return Pages.IndexOf(selected); } set { if (value >= 0 && value < Pages.Count) SelectedPage = Pages[value]; } }
        bool IsLast => selected == null || SelectedPageIndex == Pages.Count - 1 || selected is CompletionWizardPage;

        internal void OnPageAdded(BaseWizardPage page)
        {
            if (page.Parent != this) Controls.Add(page);
            if (selected == null) ShowPage(page);
            page.Visible = page == selected;
            PerformLayout();
        }

        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            if (e.Control is BaseWizardPage p) { p.Visible = p == selected; if (!Pages.Contains(p)) Pages.Add(p); }
            else e.Control.BringToFront();
        }

        void ShowPage(BaseWizardPage page)
        {
            if (page == null || page == selected) return;
            selected = page;
            foreach (BaseWizardPage p in Pages) p.Visible = p == page;
            UpdateHeader();
            UpdateButtons();
            PerformLayout();
        }

        public void GoNext()
        {
            var e = new WizardCommandButtonClickEventArgs(selected);
            NextClick?.Invoke(this, e);
            if (e.Handled || selected == null) return;
            int i = SelectedPageIndex;
            if (i + 1 < Pages.Count) ShowPage(Pages[i + 1]);
        }

        public void GoBack()
        {
            var e = new WizardCommandButtonClickEventArgs(selected);
            PrevClick?.Invoke(this, e);
            if (e.Handled || selected == null) return;
            int i = SelectedPageIndex;
            if (i > 0) ShowPage(Pages[i - 1]);
        }

        void Finish()
        {
            var e = new CancelEventArgs();
            FinishClick?.Invoke(this, e);
            if (!e.Cancel) CloseForm(DialogResult.OK);
        }

        void Cancel()
        {
            var e = new CancelEventArgs();
            CancelClick?.Invoke(this, e);
            if (!e.Cancel) CloseForm(DialogResult.Cancel);
        }

        void CloseForm(DialogResult result)
        {
            var f = FindForm();
            if (f != null && f.Modal) f.DialogResult = result;
        }

        internal void UpdateHeader()
        {
            title.Text = selected?.Text ?? "";
            description.Text = selected is CompletionWizardPage c ? c.FinishText : "";
        }

        internal void UpdateButtons()
        {
            int i = SelectedPageIndex;
            back.Enabled = i > 0 && (selected?.AllowBack ?? false);
            next.Text = IsLast ? finishText : nextText;
            next.Enabled = selected != null && (IsLast || selected.AllowNext);
            cancel.Enabled = selected?.AllowCancel ?? true;
        }

        protected override void OnResize(EventArgs e) { base.OnResize(e); PerformLayout(); }
        protected override void OnLayout(LayoutEventArgs e)
        {
            base.OnLayout(e);
            int w = ClientSize.Width, h = ClientSize.Height, bh = 26, bw = 80, m = 8;
            title.SetBounds(m, m, w - 2 * m, 22);
            description.SetBounds(m + 8, m + 24, w - 2 * m - 8, 30);
            int top = m + 58, bottom = h - bh - 2 * m;
            // What the wizard itself shows beside the title (a legend) stays in the header, above the pages.
            foreach (Control c in Controls)
                if (c.Visible && !(c is BaseWizardPage) && c != title && c != description && c != back && c != next && c != cancel) top = Math.Max(top, c.Bottom + m);
            foreach (BaseWizardPage p in Pages) p.SetBounds(m, top, Math.Max(0, w - 2 * m), Math.Max(0, bottom - top));
            int x = w - m;
            foreach (var b in new[] { cancel, next, back })
                if (b != cancel || useCancel) { x -= bw; b.SetBounds(x, h - bh - m, bw, bh); x -= 6; }
        }

        public void BeginInit() { }
        public void EndInit()
        {
            if (!pageSet && Pages.Count > 0) ShowPage(Pages[0]);
            UpdateHeader(); UpdateButtons(); PerformLayout();
        }
    }
}
