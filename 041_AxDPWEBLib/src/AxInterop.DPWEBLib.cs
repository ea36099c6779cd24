/*
 * Hosts a COM control, identified by its class ID, inside a Windows Forms AxHost and exposes its
 * methods as managed calls. Each public method first checks that the control's interface has been
 * obtained, then passes its arguments straight to it and returns any result unchanged.
 * AttachInterfaces obtains that interface. CreateSink and DetachSink connect and disconnect an
 * event sink through a connection point. Until AttachInterfaces succeeds, every public method
 * throws instead of calling the control.
 */
namespace AxDPWEBLib {
    
    
    /// <summary>
    /// The class ID in this attribute matches the string passed to the base constructor below, so
    /// both identify the same COM class.
    /// </summary>
    [System.Windows.Forms.AxHost.ClsidAttribute("{a2edb146-d7b0-11d5-a856-0010b500717d}")]
    [System.ComponentModel.DesignTimeVisibleAttribute(true)]
    public class AxDPWeb : System.Windows.Forms.AxHost {
        
        /// <summary>
        /// Stays null until AttachInterfaces succeeds, and every public method checks it before
        /// use.
        /// </summary>
        private DPWEBLib._DDPWeb ocx;
        
        private AxDPWebEventMulticaster eventMulticaster;
        
        /// <summary>
        /// Set only when CreateSink succeeds; DetachSink later uses it to drop the event
        /// connection.
        /// </summary>
        private System.Windows.Forms.AxHost.ConnectionPointCookie cookie;
        
        public AxDPWeb() : 
                base("a2edb146-d7b0-11d5-a856-0010b500717d") {
            // Routes the host's about-box request to AboutBox below, which forwards it to the
            // control.
            this.SetAboutBoxDelegate(new System.Windows.Forms.AxHost.AboutBoxDelegate(this.AboutBox));
        }
        
        public virtual void AboutBox() {
            if ((this.ocx == null)) {
                // Throws InvalidActiveXStateException, naming the member and the kind of call,
                // instead of failing on a null reference; each method below follows the same
                // guard.
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AboutBox", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AboutBox();
        }
        
        public virtual void SetString(short stringID, string newString) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetString", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetString(stringID, newString);
        }
        
        public virtual void AddItemKeys(string keyList) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AddItemKeys", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AddItemKeys(keyList);
        }
        
        public virtual void AddKey(string keyName, string keyValue) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AddKey", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AddKey(keyName, keyValue);
        }
        
        public virtual void AddItemSized(string thumbFilename, string thumbCaption, string previewFilename, string previewCaption, int imageWidth, int imageHeight) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AddItemSized", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AddItemSized(thumbFilename, thumbCaption, previewFilename, previewCaption, imageWidth, 
                    imageHeight);
        }
        
        public virtual bool Generate(string targetDir, string tableTemplatePath, string pageTemplatePath) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Generate", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The control's boolean result is returned as is, so callers must check it themselves.
            return this.ocx.Generate(targetDir, tableTemplatePath, pageTemplatePath);
        }
        
        public virtual void AddItem(string thumbFilename, string thumbCaption, string previewFilename, string previewCaption) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AddItem", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AddItem(thumbFilename, thumbCaption, previewFilename, previewCaption);
        }
        
        public virtual void SetImageDimensions(short width, short height) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetImageDimensions", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetImageDimensions(width, height);
        }
        
        public virtual void SetDimensions(short maxCols, short maxRows) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetDimensions", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetDimensions(maxCols, maxRows);
        }
        
        public virtual void Reset() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Reset", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Reset();
        }
        
        /// <summary>
        /// Passes ocx to the connection point, so this relies on AttachInterfaces having set it;
        /// any failure is swallowed, and the control then works without an event connection.
        /// </summary>
        protected override void CreateSink() {
            try {
                this.eventMulticaster = new AxDPWebEventMulticaster(this);
                this.cookie = new System.Windows.Forms.AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(DPWEBLib._DDPWebEvents));
            }
            catch (System.Exception ) {
            }
        }
        
        protected override void DetachSink() {
            try {
                // If CreateSink never set the cookie, the resulting exception is caught here, so
                // detaching never throws.
                this.cookie.Disconnect();
            }
            catch (System.Exception ) {
            }
        }
        
        protected override void AttachInterfaces() {
            try {
                // If the object does not support the cast, the exception is swallowed and ocx
                // stays null, so later method calls throw InvalidActiveXStateException.
                this.ocx = ((DPWEBLib._DDPWeb)(this.GetOcx()));
            }
            catch (System.Exception ) {
            }
        }
    }
    
    /// <summary>
    /// The object handed to the connection point as the event sink; it keeps a reference to the
    /// control that created it.
    /// </summary>
    public class AxDPWebEventMulticaster : DPWEBLib._DDPWebEvents {
        
        private AxDPWeb parent;
        
        public AxDPWebEventMulticaster(AxDPWeb parent) {
            this.parent = parent;
        }
    }
}
