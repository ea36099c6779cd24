/*
 * Builds this plugin menu control's designer layout and passes any exception from that step to
 * Logger.HandleFatalException instead of throwing it.
 */
using System;
using PluginManager.GUI;
using Commons.Helper;
using PluginManager;


sealed partial class BackupMenuControl : PluginMenuControl
{
    public BackupMenuControl()
    {
        try
        {
            InitializeComponent();
        }
        catch (Exception e)
        {
            Logger.HandleFatalException(e);
        }
    }
}
