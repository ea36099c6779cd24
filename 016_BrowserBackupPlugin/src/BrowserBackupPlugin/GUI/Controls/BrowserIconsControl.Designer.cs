using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using System.Resources;

namespace BrowserBackupPlugin.GUI.Controls
{
    public partial class BrowserIconsControl
    {
         private System.ComponentModel.IContainer components = null;

         protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

         private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(BrowserIconsControl));
            this.picInternetExplorer = new DevExpress.XtraEditors.PictureEdit();
            this.picChrome = new DevExpress.XtraEditors.PictureEdit();
            this.picSafari = new DevExpress.XtraEditors.PictureEdit();
            this.picOpera = new DevExpress.XtraEditors.PictureEdit();
            this.picFirefox = new DevExpress.XtraEditors.PictureEdit();
            this.picMaxthon = new DevExpress.XtraEditors.PictureEdit();
            this.picOtherBrowser = new DevExpress.XtraEditors.PictureEdit();
            ((System.ComponentModel.ISupportInitialize)(this.picInternetExplorer.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picChrome.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picSafari.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picOpera.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picFirefox.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picMaxthon.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picOtherBrowser.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // picInternetExplorer
            // 
            this.picInternetExplorer.EditValue = ((object)(resources.GetObject("picInternetExplorer.EditValue")));
            this.picInternetExplorer.Enabled = false;
            this.picInternetExplorer.Location = new System.Drawing.Point(3, 3);
            this.picInternetExplorer.Name = "picInternetExplorer";
            this.picInternetExplorer.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.picInternetExplorer.Properties.Appearance.Options.UseBackColor = true;
            this.picInternetExplorer.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.picInternetExplorer.Properties.ShowMenu = false;
            this.picInternetExplorer.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
            this.picInternetExplorer.Size = new System.Drawing.Size(45, 49);
            this.picInternetExplorer.TabIndex = 0;
            // 
            // picChrome
            // 
            this.picChrome.EditValue = ((object)(resources.GetObject("picChrome.EditValue")));
            this.picChrome.Enabled = false;
            this.picChrome.Location = new System.Drawing.Point(53, 3);
            this.picChrome.Name = "picChrome";
            this.picChrome.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.picChrome.Properties.Appearance.Options.UseBackColor = true;
            this.picChrome.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.picChrome.Properties.ShowMenu = false;
            this.picChrome.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
            this.picChrome.Size = new System.Drawing.Size(45, 49);
            this.picChrome.TabIndex = 1;
            // 
            // picSafari
            // 
            this.picSafari.EditValue = ((object)(resources.GetObject("picSafari.EditValue")));
            this.picSafari.Enabled = false;
            this.picSafari.Location = new System.Drawing.Point(103, 3);
            this.picSafari.Name = "picSafari";
            this.picSafari.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.picSafari.Properties.Appearance.Options.UseBackColor = true;
            this.picSafari.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.picSafari.Properties.ShowMenu = false;
            this.picSafari.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
            this.picSafari.Size = new System.Drawing.Size(45, 49);
            this.picSafari.TabIndex = 2;
            // 
            // picOpera
            // 
            this.picOpera.EditValue = ((object)(resources.GetObject("picOpera.EditValue")));
            this.picOpera.Enabled = false;
            this.picOpera.Location = new System.Drawing.Point(197, 3);
            this.picOpera.Name = "picOpera";
            this.picOpera.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.picOpera.Properties.Appearance.Options.UseBackColor = true;
            this.picOpera.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.picOpera.Properties.ShowMenu = false;
            this.picOpera.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
            this.picOpera.Size = new System.Drawing.Size(45, 49);
            this.picOpera.TabIndex = 3;
            // 
            // picFirefox
            // 
            this.picFirefox.EditValue = ((object)(resources.GetObject("picFirefox.EditValue")));
            this.picFirefox.Enabled = false;
            this.picFirefox.Location = new System.Drawing.Point(150, 3);
            this.picFirefox.Name = "picFirefox";
            this.picFirefox.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.picFirefox.Properties.Appearance.Options.UseBackColor = true;
            this.picFirefox.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.picFirefox.Properties.ShowMenu = false;
            this.picFirefox.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
            this.picFirefox.Size = new System.Drawing.Size(45, 49);
            this.picFirefox.TabIndex = 4;
            // 
            // picMaxthon
            // 
            this.picMaxthon.EditValue = ((object)(resources.GetObject("picMaxthon.EditValue")));
            this.picMaxthon.Enabled = false;
            this.picMaxthon.Location = new System.Drawing.Point(246, 3);
            this.picMaxthon.Name = "picMaxthon";
            this.picMaxthon.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.picMaxthon.Properties.Appearance.Options.UseBackColor = true;
            this.picMaxthon.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.picMaxthon.Properties.ShowMenu = false;
            this.picMaxthon.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
            this.picMaxthon.Size = new System.Drawing.Size(46, 49);
            this.picMaxthon.TabIndex = 5;
            // 
            // picOtherBrowser
            // 
            this.picOtherBrowser.EditValue = ((object)(resources.GetObject("picOtherBrowser.EditValue")));
            this.picOtherBrowser.Enabled = false;
            this.picOtherBrowser.Location = new System.Drawing.Point(294, 3);
            this.picOtherBrowser.Name = "picOtherBrowser";
            this.picOtherBrowser.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.picOtherBrowser.Properties.Appearance.Options.UseBackColor = true;
            this.picOtherBrowser.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.picOtherBrowser.Properties.ShowMenu = false;
            this.picOtherBrowser.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
            this.picOtherBrowser.Size = new System.Drawing.Size(46, 49);
            this.picOtherBrowser.TabIndex = 6;
            // 
            // BrowserIconsControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.picOtherBrowser);
            this.Controls.Add(this.picMaxthon);
            this.Controls.Add(this.picFirefox);
            this.Controls.Add(this.picOpera);
            this.Controls.Add(this.picSafari);
            this.Controls.Add(this.picChrome);
            this.Controls.Add(this.picInternetExplorer);
            this.Name = "BrowserIconsControl";
            this.Size = new System.Drawing.Size(342, 55);
            ((System.ComponentModel.ISupportInitialize)(this.picInternetExplorer.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picChrome.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picSafari.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picOpera.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picFirefox.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picMaxthon.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picOtherBrowser.Properties)).EndInit();
            this.ResumeLayout(false);
        }

         private DevExpress.XtraEditors.PictureEdit picInternetExplorer;
         private DevExpress.XtraEditors.PictureEdit picChrome;
         private DevExpress.XtraEditors.PictureEdit picSafari;
         private DevExpress.XtraEditors.PictureEdit picOpera;
         private DevExpress.XtraEditors.PictureEdit picFirefox;
         private DevExpress.XtraEditors.PictureEdit picMaxthon;
         private DevExpress.XtraEditors.PictureEdit picOtherBrowser;
    }
}
