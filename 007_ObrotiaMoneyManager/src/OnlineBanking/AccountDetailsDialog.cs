using System.Windows.Forms;

namespace Obrotia.MoneyManager.OnlineBanking
{
    /// <summary>
    /// Called when a button of the dialog is pressed; it passes no details.
    /// </summary>
    public delegate void ButtonPressed();

    /// <summary>
    /// classe for the delegate which will be called each time an account gets selected
    /// </summary>
    public delegate void Click(string name, string account, string onlineAccount);
}
