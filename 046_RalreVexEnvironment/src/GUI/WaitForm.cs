using System;
using System.Drawing;
using System.Threading;
using System.Windows.Forms;

namespace RalreVex.Environment.GUI
{
    /// <summary>
    /// Small progress window shown while a job runs. The static calls may come from any thread; they do
    /// nothing while no window is shown.
    /// </summary>
    public class WaitForm : Form
    {
        public class WaitFormStrings
        {
            public string title;
            public string text1;
            public string text2;

            public WaitFormStrings(string title, string text1, string text2)
            {
                this.title = title;
                this.text1 = text1;
                this.text2 = text2;
            }
        }

        private static WaitForm waitForm;
        public static event EventHandler formClosed;

        private readonly Label lblText1 = new Label();
        private readonly Label lblText2 = new Label();
        private readonly Label lblStatus = new Label();
        private readonly ProgressBar progressBar = new ProgressBar();

        private WaitForm(WaitFormStrings strings)
        {
            Text = strings.title;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterScreen;
            MaximizeBox = false;
            MinimizeBox = false;
            ClientSize = new Size(360, 120);
            lblText1.Text = strings.text1;
            lblText1.Font = new Font(Font, FontStyle.Bold);
            lblText1.SetBounds(12, 10, 336, 20);
            lblText2.Text = strings.text2;
            lblText2.SetBounds(12, 34, 336, 20);
            progressBar.SetBounds(12, 60, 336, 20);
            lblStatus.SetBounds(12, 88, 336, 20);
            Controls.AddRange(new Control[] { lblText1, lblText2, progressBar, lblStatus });
        }

        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            base.OnFormClosed(e);
            waitForm = null;
            if (formClosed != null)
                formClosed(this, EventArgs.Empty);
        }

        public static void ShowWaitForm(WaitFormStrings strings)
        {
            waitForm = new WaitForm(strings);
            waitForm.Show();
        }

        public static void ChangeProgressTo(int percent)
        {
            OnForm(f => f.progressBar.Value = Math.Max(0, Math.Min(100, percent)));
        }

        public static void AppendToProgress(int percent)
        {
            OnForm(f => f.progressBar.Value = Math.Max(0, Math.Min(100, f.progressBar.Value + percent)));
        }

        public static void ChangeStatusLabel(string text1, string text2)
        {
            OnForm(f => f.lblStatus.Text = String.IsNullOrEmpty(text2) ? text1 : text1 + " " + text2);
        }

        /// <summary>
        /// Shows the finished progress for the given seconds, then closes the window.
        /// </summary>
        public static void CloseWaitForm(int seconds)
        {
            ChangeProgressTo(100);
            DateTime end = DateTime.Now.AddSeconds(seconds);
            while (waitForm != null && DateTime.Now < end)
            {
                Application.DoEvents();
                Thread.Sleep(15);
            }
            OnForm(f => f.Close());
        }

        private static void OnForm(Action<WaitForm> action)
        {
            WaitForm f = waitForm;
            if (f == null || f.IsDisposed || !f.IsHandleCreated)
                return;
            if (f.InvokeRequired)
                f.BeginInvoke(action, f);
            else
                action(f);
        }
    }
}
