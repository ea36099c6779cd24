// Stand-in for Printer++'s setup custom action, which adds the printer's port monitor, port and printer
// to the Windows print spooler. There is no such spooler here: it runs the installer steps and adds nothing.
using System.Collections;

namespace PrinterPlusPlusSetupCustomAction
{
    public class Installer : System.Configuration.Install.Installer
    {
        public override void Install(IDictionary stateSaver)
        {
            base.Install(stateSaver);
        }
    }
}
