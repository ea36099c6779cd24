// Stand-in for ActiproSoftware.Wizard: a wizard control that shows one page at a time under a caption header,
// with Back/Next/Finish/Cancel buttons that raise the page's and the wizard's events.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using ActiproSoftware.Drawing;

namespace ActiproSoftware.Wizard
{
    public enum WizardButtonEnabledDefault { Default, True, False }
    public enum WizardAcceptButtonDefault { ActivePage, Next, NextButton }
    public enum WizardCancelButtonDefault { None, CancelButton }

    public class WizardPageCancelEventArgs : CancelEventArgs
    {
        public WizardPageCancelEventArgs(WizardPage page) { Page = page; }
        public WizardPage Page { get; }
    }

    public delegate void WizardPageCancelEventHandler(object sender, WizardPageCancelEventArgs e);

    public class WindowsClassicWizardRenderer
    {
        public BackgroundFill WizardExteriorPageDefaultBackgroundFill { get; set; }
        public BackgroundFill WizardInteriorPageDefaultBackgroundFill { get; set; }
        public BackgroundFill WizardInteriorPageHeaderDefaultBackgroundFill { get; set; }
        public BackgroundFill WizardButtonContainerDefaultBackgroundFill { get; set; }
        public Font WizardPageCaptionFont { get; set; }
    }

    public class WizardPage : Panel
    {
        public Wizard Wizard { get; internal set; }
        public string PageCaption { get; set; } = "";
        public string PageDescription { get; set; } = "";
        public string PageTitleBarText { get; set; } = "";
        public bool IsInteriorPage { get; set; } = true;
        public Image InteriorPageHeaderImage { get; set; }
        public Image WatermarkImage { get; set; }
        public BackgroundFill BackgroundFill { get; set; }
        public BackgroundFill ButtonContainerBackgroundFill { get; set; }
        public BackgroundFill InteriorPageHeaderBackgroundFill { get; set; }
        public BackgroundFill WatermarkBackgroundFill { get; set; }
        private bool backVisible = true, nextVisible = true, finishVisible = true, cancelVisible = true;
        private WizardButtonEnabledDefault nextEnabled, finishEnabled;
        public bool BackButtonVisible { get => backVisible; set { backVisible = value; Wizard?.UpdateButtons(); } }
        public bool NextButtonVisible { get => nextVisible; set { nextVisible = value; Wizard?.UpdateButtons(); } }
        public bool FinishButtonVisible { get => finishVisible; set { finishVisible = value; Wizard?.UpdateButtons(); } }
        public bool CancelButtonVisible { get => cancelVisible; set { cancelVisible = value; Wizard?.UpdateButtons(); } }
        public WizardButtonEnabledDefault NextButtonEnabled { get => nextEnabled; set { nextEnabled = value; Wizard?.UpdateButtons(); } }
        public WizardButtonEnabledDefault FinishButtonEnabled { get => finishEnabled; set { finishEnabled = value; Wizard?.UpdateButtons(); } }

        public event WizardPageCancelEventHandler NextButtonClick;
        public event WizardPageCancelEventHandler FinishButtonClick;
        public event WizardPageCancelEventHandler CancelButtonClick;
        public event WizardPageCancelEventHandler HelpButtonClick;

        internal bool Raise(string button, WizardPageCancelEventArgs e)
        {
            var h = button == "Next" ? NextButtonClick
                : button == "Finish" ? FinishButtonClick : button == "Help" ? HelpButtonClick : CancelButtonClick;
            h?.Invoke(this, e);
            return !e.Cancel;
        }

        protected override void OnPaintBackground(PaintEventArgs e)
        {
            var fill = BackgroundFill ?? (IsInteriorPage ? Wizard?.Renderer?.WizardInteriorPageDefaultBackgroundFill
                : Wizard?.Renderer?.WizardExteriorPageDefaultBackgroundFill);
            if (fill == null) base.OnPaintBackground(e); else fill.Draw(e.Graphics, ClientRectangle);
            if (WatermarkImage != null && !IsInteriorPage) e.Graphics.DrawImage(WatermarkImage, 0, 0);
        }
    }

    public class WizardPageCollection : Collection<WizardPage>
    {
        private readonly Wizard owner;
        internal WizardPageCollection(Wizard owner) { this.owner = owner; }

        public void AddRange(WizardPage[] pages) { foreach (var p in pages) Add(p); }

        protected override void InsertItem(int index, WizardPage page)
        {
            base.InsertItem(index, page);
            page.Wizard = owner;
            page.Visible = false;
            owner.Controls.Add(page);
            if (owner.SelectedPage == null) owner.SelectedPage = page;
            owner.UpdateButtons();
        }
    }

    public class Wizard : Control, ISupportInitialize
    {
        private const int HeaderHeight = 64;
        private readonly Button back = new Button { Text = "< Back" }, next = new Button { Text = "Next >" },
            finish = new Button { Text = "Finish" }, cancel = new Button { Text = "Cancel" }, help = new Button { Text = "Help" };
        private readonly Stack<WizardPage> history = new Stack<WizardPage>();
        private WizardPage selected;
        private bool goingBack;

        public Wizard()
        {
            Pages = new WizardPageCollection(this);
            foreach (var b in new[] { back, next, finish, cancel, help }) { b.Width = 63; Controls.Add(b); }
            back.Click += (s, e) => GoBack();
            next.Click += (s, e) => GoNext();
            finish.Click += (s, e) => Press("Finish", FinishButtonClick);
            cancel.Click += (s, e) => Press("Cancel", CancelButtonClick);
            help.Click += (s, e) => selected?.Raise("Help", new WizardPageCancelEventArgs(selected));
        }

        public WizardPageCollection Pages { get; }
        public WindowsClassicWizardRenderer Renderer { get; set; }
        public WizardAcceptButtonDefault FormAcceptButton { get; set; }
        public WizardCancelButtonDefault FormCancelButton { get; set; }
        public FlatStyle ButtonFlatStyle { get; set; }
        /// <summary>Mono draws no text on a Button lower than 23 pixels, so the buttons are never made lower.</summary>
        public int ButtonHeight { get => next.Height; set { foreach (var b in new[] { back, next, finish, cancel, help }) b.Height = Math.Max(value, 23); } }
        public int BackButtonWidth { get => back.Width; set => back.Width = value; }
        public int NextButtonWidth { get => next.Width; set => next.Width = value; }
        public int FinishButtonWidth { get => finish.Width; set => finish.Width = value; }
        public int CancelButtonWidth { get => cancel.Width; set => cancel.Width = value; }
        public int HelpButtonWidth { get => help.Width; set => help.Width = value; }
        public Color BackButtonBackColor { get => back.BackColor; set => back.BackColor = value; }
        public Color NextButtonBackColor { get => next.BackColor; set => next.BackColor = value; }
        public Color FinishButtonBackColor { get => finish.BackColor; set => finish.BackColor = value; }
        public Color CancelButtonBackColor { get => cancel.BackColor; set => cancel.BackColor = value; }
        public Color HelpButtonBackColor { get => help.BackColor; set => help.BackColor = value; }
        public string FinishButtonText { get => finish.Text; set => finish.Text = value; }

        public event EventHandler SelectionChanged;
        public event EventHandler FinishButtonClick;
        public event EventHandler CancelButtonClick;

        /// <summary>The page shown. Moving forward keeps the page left in the history that Back returns to.</summary>
        public WizardPage SelectedPage
        {
            get => selected;
            set
            {
                if (value == selected) return;
                if (selected != null)
                {
                    if (!goingBack) history.Push(selected);
                    selected.Visible = false;
                }
                selected = value;
                if (selected != null)
                {
                    selected.Visible = true;
                    selected.BringToFront();
                    if (selected.PageTitleBarText != "" && FindForm() != null) FindForm().Text = selected.PageTitleBarText;
                }
                UpdateButtons();
                Invalidate();
                SelectionChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        private void GoNext()
        {
            if (selected == null || !selected.Raise("Next", new WizardPageCancelEventArgs(selected))) return;
            int i = Pages.IndexOf(selected);
            if (i + 1 < Pages.Count) SelectedPage = Pages[i + 1];
        }

        private void GoBack()
        {
            if (history.Count == 0) return;
            goingBack = true;
            try { SelectedPage = history.Pop(); } finally { goingBack = false; }
        }

        private void Press(string button, EventHandler wizardEvent)
        {
            if (selected == null || selected.Raise(button, new WizardPageCancelEventArgs(selected)))
                wizardEvent?.Invoke(this, EventArgs.Empty);
        }

        private static bool Enabled(WizardButtonEnabledDefault setting, bool byDefault) =>
            setting == WizardButtonEnabledDefault.Default ? byDefault : setting == WizardButtonEnabledDefault.True;

        internal void UpdateButtons()
        {
            if (selected == null || !Pages.Contains(selected)) return;
            bool last = Pages.IndexOf(selected) == Pages.Count - 1;
            back.Visible = selected.BackButtonVisible;
            back.Enabled = history.Count > 0;
            next.Visible = selected.NextButtonVisible;
            next.Enabled = Enabled(selected.NextButtonEnabled, !last);
            finish.Visible = selected.FinishButtonVisible;
            finish.Enabled = Enabled(selected.FinishButtonEnabled, last);
            cancel.Visible = selected.CancelButtonVisible;
        }

        protected override void OnLayout(LayoutEventArgs e)
        {
            base.OnLayout(e);
            int x = ClientSize.Width - 8;
            foreach (var b in new[] { cancel, finish, next, back })
            {
                x -= b.Width + 4;
                b.Location = new Point(x, ClientSize.Height - b.Height - 8);
            }
            help.Location = new Point(8, ClientSize.Height - help.Height - 8);
            foreach (var p in Pages)
                p.Bounds = p.IsInteriorPage ? new Rectangle(0, HeaderHeight, ClientSize.Width, next.Top - 8 - HeaderHeight)
                    : new Rectangle(0, 0, ClientSize.Width, next.Top - 8);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var buttons = selected?.ButtonContainerBackgroundFill ?? Renderer?.WizardButtonContainerDefaultBackgroundFill;
            buttons?.Draw(e.Graphics, new Rectangle(0, next.Top - 8, ClientSize.Width, ClientSize.Height - next.Top + 8));
            if (selected == null || !selected.IsInteriorPage) return;
            var header = new Rectangle(0, 0, ClientSize.Width, HeaderHeight);
            var fill = selected.InteriorPageHeaderBackgroundFill ?? Renderer?.WizardInteriorPageHeaderDefaultBackgroundFill;
            if (fill != null) fill.Draw(e.Graphics, header); else e.Graphics.FillRectangle(Brushes.White, header);
            using (var bold = new Font(Renderer?.WizardPageCaptionFont ?? Font, FontStyle.Bold))
                e.Graphics.DrawString(selected.PageCaption, bold, Brushes.Black, 16, 12);
            e.Graphics.DrawString(selected.PageDescription, Font, Brushes.Black, 32, 32);
            if (selected.InteriorPageHeaderImage != null)
                e.Graphics.DrawImage(selected.InteriorPageHeaderImage, ClientSize.Width - HeaderHeight, 4, 56, 56);
        }

        public void BeginInit() { }
        public void EndInit() { UpdateButtons(); }
    }

    /// <summary>The first page of a wizard: an exterior page without the caption header.</summary>
    public class WizardWelcomePage : WizardPage
    {
        public WizardWelcomePage() { IsInteriorPage = false; }
    }
}
