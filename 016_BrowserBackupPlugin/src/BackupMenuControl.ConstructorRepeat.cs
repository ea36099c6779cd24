using System;
using Commons.Helper;
using PluginManager.GUI;

internal sealed partial class BackupMenuControl : PluginMenuControl
{
    public BackupMenuControl()
    {
        try
        {
            // Sometimes a error occurs which is not shown! 
            InitializeComponent();
        }
        catch (Exception ex)
        {
            Logger.HandleFatalException(ex);
        }
    }
}
