// Stand-in for LogicNP.ShellObjects: ShellNotifyIcon (tray icon with balloon), ShellPopupNotification/ShellPopup
// (small pop-up windows with a text and a link), ShellProgressDialog (a progress window) and ShellUtils.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace LogicNP.ShellObjects
{
    public enum AnimStyles { None, Slide, LogicScroll }
    public enum VisualStyles { Default, Blend, Custom }
    public enum PositioningStyles { BottomRight = 1 }
    public enum HAlignments { Near }
    public enum VAlignments { Near }
    public enum ProgressBarStyle { Normal, Marquee = 3 }
    public enum ProgressDialogAnimation { }

    public class ShellNotifyIcon : Component, ISupportInitialize
    {
        private readonly NotifyIcon icon = new NotifyIcon { Icon = SystemIcons.Application };
        private int imageIndex = -1;

        public ShellNotifyIcon()
        {
            icon.Click += (s, e) => Click?.Invoke(this, e);
            icon.BalloonTipClicked += (s, e) => BalloonUserClick?.Invoke(this, e);
        }
        public ShellNotifyIcon(IContainer container) : this() { container?.Add(this); }

        public event EventHandler Click;
        public event EventHandler BalloonUserClick;

        public Form Host { get; set; }
        public List<Image> ImageList { get; } = new List<Image>();
        public string BalloonText { get; set; } = "";
        public string BalloonTitle { get; set; } = "";
        public int BalloonTimeout { get; set; } = 10000;
        public bool Visible { get => icon.Visible; set => icon.Visible = value; }

        public int ImageIndex
        {
            get => imageIndex;
            set
            {
                imageIndex = value;
                if (value >= 0 && value < ImageList.Count && ImageList[value] is Bitmap b) icon.Icon = Icon.FromHandle(b.GetHicon());
            }
        }

        /// <summary>Setting it shows the balloon text over the icon.</summary>
        public bool BalloonStyle
        {
            get => false;
            set { if (value) icon.ShowBalloonTip(BalloonTimeout, BalloonTitle, BalloonText, ToolTipIcon.None); }
        }

        public void BeginInit() { }
        public void EndInit() { }

        protected override void Dispose(bool disposing)
        {
            if (disposing) icon.Dispose();
            base.Dispose(disposing);
        }
    }

    public class ShellPopupEventArgs : EventArgs
    {
        public ShellPopupEventArgs(ShellPopup popup) { Popup = popup; }
        public ShellPopup Popup { get; }
    }

    public class ShellPopupNotification : Component
    {
        public ShellPopupNotification(IContainer container) { container?.Add(this); }

        public event EventHandler<ShellPopupEventArgs> LinkClick;

        public int CustomPopupHeight { get; set; } = 100;
        public int CustomPopupWidth { get; set; } = 200;
        public PositioningStyles PositioningStyle { get; set; }
        public string SoundFile { get; set; } = "";
        public VisualStyles VisualStyle { get; set; }

        public ShellPopup CreatePopup() => new ShellPopup(this);

        internal void OnLinkClick(ShellPopup popup) => LinkClick?.Invoke(this, new ShellPopupEventArgs(popup));
    }

    /// <summary>A borderless window with a text and a link that closes itself after ActiveShowTime.</summary>
    public class ShellPopup
    {
        private readonly ShellPopupNotification owner;

        internal ShellPopup(ShellPopupNotification owner)
        {
            this.owner = owner;
            Width = owner.CustomPopupWidth;
            Height = owner.CustomPopupHeight;
            var area = Screen.PrimaryScreen.WorkingArea;
            Left = area.Right - Width;
            Top = area.Bottom - Height;
        }

        public int ActiveShowTime { get; set; } = 3000;
        public AnimStyles AnimationStyle { get; set; }
        public VisualStyles VisualStyle { get; set; }
        public int Left { get; set; }
        public int Top { get; set; }
        public int Width { get; set; }
        public int Height { get; set; }
        public string TextString { get; set; } = "";
        public HAlignments TextHAlign { get; set; }
        public VAlignments TextVAlign { get; set; }
        public object UserData { get; set; }
        public string LinkString { get; set; } = "";

        public void SetPosition(int left, int top, int width, int height)
        {
            Left = left; Top = top; Width = width; Height = height;
        }

        public void Show()
        {
            var form = new Form
            {
                FormBorderStyle = FormBorderStyle.FixedToolWindow, ShowInTaskbar = false, TopMost = true,
                StartPosition = FormStartPosition.Manual, Bounds = new Rectangle(Left, Top, Width, Height), BackColor = SystemColors.Info
            };
            form.Controls.Add(new Label { Text = TextString, Dock = DockStyle.Fill });
            if (LinkString != "")
            {
                var link = new LinkLabel { Text = LinkString, Dock = DockStyle.Bottom };
                link.LinkClicked += (s, e) => { owner.OnLinkClick(this); form.Close(); };
                form.Controls.Add(link);
            }
            var timer = new Timer { Interval = Math.Max(ActiveShowTime, 1) };
            timer.Tick += (s, e) => form.Close();
            form.FormClosed += (s, e) => timer.Dispose();
            form.Show();
            timer.Start();
        }
    }

    /// <summary>A progress window with a title, two text lines and a progress bar, shown while work goes on.</summary>
    public class ShellProgressDialog : Component
    {
        private readonly Form form = new Form
        {
            FormBorderStyle = FormBorderStyle.FixedDialog, ControlBox = false, ShowInTaskbar = false,
            StartPosition = FormStartPosition.CenterParent, ClientSize = new Size(360, 100)
        };
        private readonly Label line1 = new Label { Bounds = new Rectangle(12, 10, 336, 20) };
        private readonly Label line2 = new Label { Bounds = new Rectangle(12, 32, 336, 20) };
        private readonly ProgressBar bar = new ProgressBar { Bounds = new Rectangle(12, 60, 336, 20) };

        public ShellProgressDialog() { form.Controls.AddRange(new Control[] { line1, line2, bar }); }

        public ProgressDialogAnimation Animation { get; set; }
        public bool Modal { get; set; }
        public bool ShowCancelButton { get; set; }
        public bool ShowMinimizeButton { get; set; }
        public bool ShowTimeRemaining { get; set; }
        public string Title { get => form.Text; set => form.Text = value; }
        public string Line1 { get => line1.Text; set => line1.Text = value; }
        public string Line2 { get => line2.Text; set => line2.Text = value; }

        public ProgressBarStyle ProgressBarStyle
        {
            get => bar.Style == System.Windows.Forms.ProgressBarStyle.Marquee ? ProgressBarStyle.Marquee : ProgressBarStyle.Normal;
            set => bar.Style = value == ProgressBarStyle.Marquee ? System.Windows.Forms.ProgressBarStyle.Marquee
                : System.Windows.Forms.ProgressBarStyle.Continuous;
        }

        public void SetProgress(int completed, int total)
        {
            bar.Maximum = Math.Max(total, 1);
            bar.Value = Math.Min(Math.Max(completed, 0), bar.Maximum);
        }

        /// <summary>Shows the window over the owner window and returns at once.</summary>
        public void Show(IntPtr owner)
        {
            form.Owner = Control.FromHandle(owner) as Form;
            form.Show();
            form.Refresh();
        }

        public void Hide() => form.Hide();

        protected override void Dispose(bool disposing)
        {
            if (disposing) form.Dispose();
            base.Dispose(disposing);
        }
    }

    public class ShellUtils
    {
        /// <summary>The desktop's recent-documents list has no counterpart here: nothing is recorded.</summary>
        public void AddToRecentList(string path) { }
    }
}
