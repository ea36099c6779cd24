using System.Windows.Forms;
using AlteRex.GUIlogic;
using DevExpress.XtraBars;
using Commons.DataManager;

namespace AlteRex
{
}
