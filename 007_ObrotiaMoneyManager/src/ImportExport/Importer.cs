/*
 * Declares Changed, a callback type taking no arguments and returning nothing.
 */
using System.Windows.Forms;
using Obrotia.Configuration;
using Obrotia.MoneyManager.BO;
using AbCommons;

namespace Obrotia.MoneyManager.ImportExport
{
    public delegate void Changed();
}
