// Stand-in for the AxDPWEBLib wrapper that aximp makes for the DPWEB ActiveX control: the
// web-gallery maker as a Windows Forms control, hosted by the stand-in AxHost.
namespace AxDPWEBLib {
    
    
    /// <summary>
    /// The control has no events, so the wrapper connects no sink.
    /// </summary>
    [System.Windows.Forms.AxHost.ClsidAttribute("{a2edb146-d7b0-11d5-a856-0010b500717d}")]
    [System.ComponentModel.DesignTimeVisibleAttribute(true)]
    public class AxDPWeb : AxHosting.AxHost {
        
        private DPWEBLib._DDPWeb ocx;
        
        public AxDPWeb() : 
                base("a2edb146-d7b0-11d5-a856-0010b500717d") {
        }
        
        public virtual void AboutBox() {
            if ((this.ocx == null)) {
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
            this.ocx.AddItemSized(thumbFilename, thumbCaption, previewFilename, previewCaption, imageWidth, imageHeight);
        }
        
        public virtual bool Generate(string targetDir, string tableTemplatePath, string pageTemplatePath) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Generate", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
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
        
        protected override void AttachInterfaces() {
            try {
                // This stub's AxHost calls this from its own constructor, right after it creates
                // the hosted control, so ocx is set before AxDPWeb's constructor body runs. The
                // WinForms AxHost creates the ActiveX instance later. If the hosted control does
                // not implement _DDPWeb, the cast fails and the exception is swallowed. ocx then
                // stays null, and every method above throws InvalidActiveXStateException.
                this.ocx = ((DPWEBLib._DDPWeb)(this.GetOcx()));
            }
            catch (System.Exception ) {
            }
        }
    }
}
