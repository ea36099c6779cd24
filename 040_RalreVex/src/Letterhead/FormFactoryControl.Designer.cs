namespace RalreVex.Letterhead
{
    partial class FormFactoryControl
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.prvForm = new DevExpress.XtraPrinting.Control.PrintControl();
            this.printingSystem1 = new DevExpress.XtraPrinting.PrintingSystem(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.printingSystem1)).BeginInit();
            this.SuspendLayout();
            // 
            // prvForm
            // 
            this.prvForm.Dock = System.Windows.Forms.DockStyle.Fill;
            this.prvForm.IsMetric = false;
            this.prvForm.Location = new System.Drawing.Point(0, 0);
            this.prvForm.Name = "prvForm";
            this.prvForm.Size = new System.Drawing.Size(697, 538);
            this.prvForm.TabIndex = 0;
            // 
            // FormFactoryControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.prvForm);
            this.Name = "FormFactoryControl";
            this.Size = new System.Drawing.Size(697, 538);
            ((System.ComponentModel.ISupportInitialize)(this.printingSystem1)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private DevExpress.XtraPrinting.Control.PrintControl prvForm;
        private DevExpress.XtraPrinting.PrintingSystem printingSystem1;
    }
}
