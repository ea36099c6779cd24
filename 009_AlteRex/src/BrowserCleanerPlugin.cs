using System.Windows.Forms;
using AbPluginsCommons;
using AlteRex.GUIlogic;
using AlteRex.GUIlogic.FLEX;
using DevExpress.XtraBars;
using Commons.DataManager;

namespace AlteRex
{
}
