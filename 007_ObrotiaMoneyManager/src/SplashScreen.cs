using System.Drawing;
using System.Threading;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using Obrotia.Configuration;

namespace Obrotia.MoneyManager
{
    /// <summary>
    /// The start screen, shown on its own thread while the program starts; the main window closes it.
    /// </summary>
    public class SplashScreen : XtraForm
    {
        private static SplashScreen form;

        private SplashScreen()
        {
            FormBorderStyle = FormBorderStyle.None;
            StartPosition = FormStartPosition.CenterScreen;
            ShowInTaskbar = false;
            TopMost = true;
            BackColor = Color.White;
            Size = new Size(400, 160);
            Controls.Add(new LabelControl { Text = Config.ApplicationName, Font = new Font(Font.FontFamily, 20), Location = new Point(24, 40), AutoSize = true });
            Controls.Add(new LabelControl { Text = Config.Language.GetTranslation("Splash.Loading", "Loading..."), Location = new Point(24, 110), AutoSize = true });
        }

        public static void ShowSplashScreen()
        {
            if (form != null)
            {
                return;
            }
            form = new SplashScreen();
            SplashScreen shown = form;
            Thread thread = new Thread(() => Application.Run(shown)) { IsBackground = true, Name = "SplashScreen" };
            thread.SetApartmentState(ApartmentState.STA);
            thread.Start();
        }

        public static void CloseForm()
        {
            SplashScreen shown = form;
            form = null;
            if (shown == null)
            {
                return;
            }
            // The form belongs to the splash thread; it may not have been shown yet.
            if (shown.IsHandleCreated)
            {
                shown.BeginInvoke((MethodInvoker)shown.Close);
            }
            else
            {
                shown.Shown += delegate { shown.Close(); };
            }
        }
    }
}
