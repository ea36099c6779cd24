/*
 * Starts the editor by creating its main form at the screen's top-left corner, setting its
 * StartDefault flag when the first argument is "default", and then running the message loop.
 */
using System;
using System.Windows.Forms;

namespace AbFlexTransEditor
{
    static class Program
    {
        /// <summary>
        /// 应用程序的主入口点。
        /// </summary>
        [STAThread]
        static void Main(String[] args)
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);

            EditorForm f = new EditorForm();
            f.SetDesktopLocation(0, 0);
            f.Location = new System.Drawing.Point(0, 0);
            // Manual placement makes Windows honour the location set above instead of choosing its
            // own.
            f.StartPosition = FormStartPosition.Manual;
            
            // Only the first argument is checked, and the match is case-sensitive.
            if (args.Length > 0 && args[0] == "default")
            {
                f.StartDefault = true;
            }

            Application.Run(f);
        }
    }
}
