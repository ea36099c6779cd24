using Obrotia.Configuration;
using Obrotia.Tools;
using Obrotia.MoneyManager.BO.Queries;
using Obrotia.MoneyManager.BO;
using System.Windows.Forms;

namespace Obrotia.MoneyManager.Profiles
{
    /// <summary>
    /// classe for the delegate which will be called when a profile was selected
    /// </summary>
    public delegate void Selected(ProfileControl contol, Obrotia.MoneyManager.BO.Profile profile);
}
