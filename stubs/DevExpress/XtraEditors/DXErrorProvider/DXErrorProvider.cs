// Stands in for DevExpress.XtraEditors.DXErrorProvider over the Windows Forms ErrorProvider.
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace DevExpress.XtraEditors.DXErrorProvider
{
    public enum ErrorType { None, Default, Information, Warning, Critical, User1, User2, User3, User4, User5, User6, User7, User8, User9 }

    public class GetErrorIconEventArgs : EventArgs
    {
        public GetErrorIconEventArgs(ErrorType errorType) { ErrorType = errorType; }
        public ErrorType ErrorType { get; }
        public System.Drawing.Image ErrorIcon { get; set; }
    }

    public class DXErrorProvider : ErrorProvider
    {
        readonly System.Collections.Generic.HashSet<Control> withErrors = new System.Collections.Generic.HashSet<Control>();
        public bool HasErrors => withErrors.Count > 0;
        public DXErrorProvider() { }
        public DXErrorProvider(IContainer container) : base(container) { }
        public void SetError(Control control, string errorText, ErrorType errorType)
        {
            SetError(control, errorText);
        }
        public new void SetError(Control control, string value)
        {
            base.SetError(control, value);
            if (string.IsNullOrEmpty(value)) withErrors.Remove(control); else withErrors.Add(control);
        }
        public void ClearErrors() { Clear(); withErrors.Clear(); }
    }
}
