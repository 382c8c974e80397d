// Stand-in for the AxIMGLISTLib wrapper that aximp makes for the IMGLIST ActiveX control: the
// grid as a Windows Forms control, hosted by the stand-in AxHost. Bitmap handles are 64-bit.
namespace AxIMGLISTLib {
    
    
    /// <summary>
    /// Properties and methods forward to the hosted grid. Bitmap handles travel as long, so a
    /// GDI+ handle keeps its full width on 64-bit Mono. Each method name occurs once, as callers
    /// look methods up by name.
    /// </summary>
    [System.Windows.Forms.AxHost.ClsidAttribute("{76d30589-64ef-11d5-a856-0010b500717d}")]
    [System.ComponentModel.DefaultEventAttribute("CellRequest")]
    [System.ComponentModel.DesignTimeVisibleAttribute(true)]
    public class AxImgList : AxHosting.AxHost {
        
        private ImgListOcx.IImgListControl ocx;
        
        private AxImgListEventMulticaster eventMulticaster;
        
        private AxHosting.AxHost.ConnectionPointCookie cookie;
        
        public AxImgList() : 
                base("76d30589-64ef-11d5-a856-0010b500717d") {
        }
        
        [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        public virtual short CellTotal {
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CellTotal", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CellTotal;
            }
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CellTotal", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.CellTotal = value;
            }
        }
        
        [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        public virtual short CellWidth {
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CellWidth", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CellWidth;
            }
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CellWidth", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.CellWidth = value;
            }
        }
        
        [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        public virtual short CellHeight {
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CellHeight", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CellHeight;
            }
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CellHeight", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.CellHeight = value;
            }
        }
        
        [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        public virtual short CellSpacing {
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CellSpacing", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CellSpacing;
            }
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CellSpacing", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.CellSpacing = value;
            }
        }
        
        [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        public virtual short CaptionLines {
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CaptionLines", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CaptionLines;
            }
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CaptionLines", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.CaptionLines = value;
            }
        }
        
        [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        public virtual string CaptionFont {
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CaptionFont", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CaptionFont;
            }
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CaptionFont", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.CaptionFont = value;
            }
        }
        
        [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(7)]
        public virtual short CaptionFontSize {
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CaptionFontSize", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CaptionFontSize;
            }
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CaptionFontSize", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.CaptionFontSize = value;
            }
        }
        
        [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(8)]
        public virtual System.Drawing.Color BackgroundColor {
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BackgroundColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BackgroundColor;
            }
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BackgroundColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BackgroundColor = value;
            }
        }
        
        [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(9)]
        public virtual System.Drawing.Color SelectColor {
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelectColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.SelectColor;
            }
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelectColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.SelectColor = value;
            }
        }
        
        [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(10)]
        public virtual System.Drawing.Color ForegroundColor {
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ForegroundColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ForegroundColor;
            }
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ForegroundColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ForegroundColor = value;
            }
        }
        
        [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(11)]
        public virtual bool EnableRedraw {
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EnableRedraw", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.EnableRedraw;
            }
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EnableRedraw", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.EnableRedraw = value;
            }
        }
        
        [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(12)]
        public virtual bool EnableCellRequests {
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EnableCellRequests", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.EnableCellRequests;
            }
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("EnableCellRequests", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.EnableCellRequests = value;
            }
        }
        
        [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(13)]
        public virtual bool AsynchCellRequests {
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AsynchCellRequests", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.AsynchCellRequests;
            }
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AsynchCellRequests", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.AsynchCellRequests = value;
            }
        }
        
        [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(14)]
        public virtual short ScrollIncrement {
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ScrollIncrement", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ScrollIncrement;
            }
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ScrollIncrement", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ScrollIncrement = value;
            }
        }
        
        [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(15)]
        public virtual short ScrollControl {
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ScrollControl", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ScrollControl;
            }
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ScrollControl", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ScrollControl = value;
            }
        }
        
        [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(16)]
        public virtual bool MooseMode {
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MooseMode", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.MooseMode;
            }
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("MooseMode", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.MooseMode = value;
            }
        }
        
        [System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispIdAttribute(17)]
        public virtual short DisplayStyle {
            get {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisplayStyle", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DisplayStyle;
            }
            set {
                if ((this.ocx == null)) {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DisplayStyle", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.DisplayStyle = value;
            }
        }
        
        public event _DImgListEvents_CellRequestEventHandler CellRequest;
        
        public event System.EventHandler SelectionChanged;
        
        public event _DImgListEvents_CellLMouseDblClkEventHandler CellLMouseDblClk;
        
        public event _DImgListEvents_CellLMouseUpEventHandler CellLMouseUp;
        
        public event _DImgListEvents_CellRMouseUpEventHandler CellRMouseUp;
        
        public event _DImgListEvents_CellFilenameRequestEventHandler CellFilenameRequest;
        
        public event _DImgListEvents_DropFileEventHandler DropFile;
        
        public event _DImgListEvents_ScrollTrackEventHandler ScrollTrack;
        
        public event _DImgListEvents_DragFileEventHandler DragFile;
        
        public event _DImgListEvents_CellLMouseDownEventHandler CellLMouseDown;
        
        public event _DImgListEvents_CellLocalDropTargetEventHandler CellLocalDropTarget;
        
        public event _DImgListEvents_CellGlyphHitEventHandler CellGlyphHit;
        
        public virtual void Clear() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Clear", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Clear();
        }
        
        public virtual short FirstSelectedCell() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FirstSelectedCell", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.FirstSelectedCell();
        }
        
        public virtual short NextSelectedCell() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("NextSelectedCell", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.NextSelectedCell();
        }
        
        public virtual short NumSelectedCells() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("NumSelectedCells", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.NumSelectedCells();
        }
        
        public virtual void RemoveCell(short cell) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("RemoveCell", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.RemoveCell(cell);
        }
        
        public virtual bool GoToCell(short cell) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GoToCell", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GoToCell(cell);
        }
        
        public virtual long GetCellBitmap(short cell) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetCellBitmap", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetCellBitmapHandle(cell);
        }
        
        public virtual int GetCellUserData(short cell) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetCellUserData", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetCellUserData(cell);
        }
        
        public virtual bool SelectCell(short cell, short select) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SelectCell", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.SelectCell(cell, select);
        }
        
        public virtual bool ScrollView(short scrollMode) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ScrollView", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.ScrollView(scrollMode);
        }
        
        public virtual void InsertCell(short cell, long bitmap, string caption, int userData) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("InsertCell", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.InsertCellHandle(cell, bitmap, caption, userData);
        }
        
        public virtual void SetCell(short cell, long bitmap, string caption, int userData) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetCell", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetCellHandle(cell, bitmap, caption, userData);
        }
        
        public virtual void SupplyCellFilename(short cell, string filename) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SupplyCellFilename", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SupplyCellFilename(cell, filename);
        }
        
        public virtual bool CopyToClipboard() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CopyToClipboard", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.CopyToClipboard();
        }
        
        public virtual bool CopyFromClipboard() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CopyFromClipboard", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.CopyFromClipboard();
        }
        
        public virtual void SetCellTextBackgroundColor(short cell, int color) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetCellTextBackgroundColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetCellTextBackgroundColor(cell, color);
        }
        
        public virtual void SetDimensions(short width, short height) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetDimensions", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetDimensions(width, height);
        }
        
        public virtual short GetImageWidth() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetImageWidth", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetImageWidth();
        }
        
        public virtual short GetImageHeight() {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetImageHeight", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetImageHeight();
        }
        
        public virtual bool HasImage(short cell) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HasImage", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.HasImage(cell);
        }
        
        public virtual void BackgroundFetch(short start) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BackgroundFetch", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.BackgroundFetch(start);
        }
        
        public virtual void SetCellUserString(short cell, string pString) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetCellUserString", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetCellUserString(cell, pString);
        }
        
        public virtual string GetCellUserString(short cell) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GetCellUserString", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.GetCellUserString(cell);
        }
        
        public virtual void SetCellGlyph(short cell, short which, short glyph, short position) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetCellGlyph", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetCellGlyph(cell, which, glyph, position);
        }
        
        public virtual void SetGlyph(short glyph, long bitmap, string @string, int userData) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetGlyph", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetGlyphHandle(glyph, bitmap, @string, userData);
        }
        
        public virtual bool IsCellVisible(short cell) {
            if ((this.ocx == null)) {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsCellVisible", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.IsCellVisible(cell);
        }
        
        protected override void CreateSink() {
            try {
                this.eventMulticaster = new AxImgListEventMulticaster(this);
                this.cookie = new AxHosting.AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(IMGLISTLib._DImgListEvents));
            }
            catch (System.Exception ) {
            }
        }
        
        protected override void DetachSink() {
            try {
                this.cookie.Disconnect();
            }
            catch (System.Exception ) {
            }
        }
        
        protected override void AttachInterfaces() {
            try {
                this.ocx = ((ImgListOcx.IImgListControl)(this.GetOcx()));
            }
            catch (System.Exception ) {
            }
        }
        
        internal void RaiseOnCellRequest(object sender, _DImgListEvents_CellRequestEvent e) {
            if ((this.CellRequest != null)) {
                this.CellRequest(sender, e);
            }
        }
        
        internal void RaiseOnSelectionChanged(object sender, System.EventArgs e) {
            if ((this.SelectionChanged != null)) {
                this.SelectionChanged(sender, e);
            }
        }
        
        internal void RaiseOnCellLMouseDblClk(object sender, _DImgListEvents_CellLMouseDblClkEvent e) {
            if ((this.CellLMouseDblClk != null)) {
                this.CellLMouseDblClk(sender, e);
            }
        }
        
        internal void RaiseOnCellLMouseUp(object sender, _DImgListEvents_CellLMouseUpEvent e) {
            if ((this.CellLMouseUp != null)) {
                this.CellLMouseUp(sender, e);
            }
        }
        
        internal void RaiseOnCellRMouseUp(object sender, _DImgListEvents_CellRMouseUpEvent e) {
            if ((this.CellRMouseUp != null)) {
                this.CellRMouseUp(sender, e);
            }
        }
        
        internal void RaiseOnCellFilenameRequest(object sender, _DImgListEvents_CellFilenameRequestEvent e) {
            if ((this.CellFilenameRequest != null)) {
                this.CellFilenameRequest(sender, e);
            }
        }
        
        internal void RaiseOnDropFile(object sender, _DImgListEvents_DropFileEvent e) {
            if ((this.DropFile != null)) {
                this.DropFile(sender, e);
            }
        }
        
        internal void RaiseOnScrollTrack(object sender, _DImgListEvents_ScrollTrackEvent e) {
            if ((this.ScrollTrack != null)) {
                this.ScrollTrack(sender, e);
            }
        }
        
        internal void RaiseOnDragFile(object sender, _DImgListEvents_DragFileEvent e) {
            if ((this.DragFile != null)) {
                this.DragFile(sender, e);
            }
        }
        
        internal void RaiseOnCellLMouseDown(object sender, _DImgListEvents_CellLMouseDownEvent e) {
            if ((this.CellLMouseDown != null)) {
                this.CellLMouseDown(sender, e);
            }
        }
        
        internal void RaiseOnCellLocalDropTarget(object sender, _DImgListEvents_CellLocalDropTargetEvent e) {
            if ((this.CellLocalDropTarget != null)) {
                this.CellLocalDropTarget(sender, e);
            }
        }
        
        internal void RaiseOnCellGlyphHit(object sender, _DImgListEvents_CellGlyphHitEvent e) {
            if ((this.CellGlyphHit != null)) {
                this.CellGlyphHit(sender, e);
            }
        }
    }
    
    public class _DImgListEvents_CellRequestEvent {
        
        public short cell;
        
        public _DImgListEvents_CellRequestEvent(short cell) {
            this.cell = cell;
        }
    }
    
    public class _DImgListEvents_CellLMouseDblClkEvent {
        
        public short cell;
        
        public short flags;
        
        public _DImgListEvents_CellLMouseDblClkEvent(short cell, short flags) {
            this.cell = cell;
            this.flags = flags;
        }
    }
    
    public class _DImgListEvents_CellLMouseUpEvent {
        
        public short cell;
        
        public short flags;
        
        public _DImgListEvents_CellLMouseUpEvent(short cell, short flags) {
            this.cell = cell;
            this.flags = flags;
        }
    }
    
    public class _DImgListEvents_CellRMouseUpEvent {
        
        public short cell;
        
        public short flags;
        
        public _DImgListEvents_CellRMouseUpEvent(short cell, short flags) {
            this.cell = cell;
            this.flags = flags;
        }
    }
    
    public class _DImgListEvents_CellFilenameRequestEvent {
        
        public short cell;
        
        public _DImgListEvents_CellFilenameRequestEvent(short cell) {
            this.cell = cell;
        }
    }
    
    public class _DImgListEvents_DropFileEvent {
        
        public short cell;
        
        public string filename;
        
        public short mode;
        
        public _DImgListEvents_DropFileEvent(short cell, string filename, short mode) {
            this.cell = cell;
            this.filename = filename;
            this.mode = mode;
        }
    }
    
    public class _DImgListEvents_ScrollTrackEvent {
        
        public short cell;
        
        public _DImgListEvents_ScrollTrackEvent(short cell) {
            this.cell = cell;
        }
    }
    
    public class _DImgListEvents_DragFileEvent {
        
        public string srcPath;
        
        public short mode;
        
        public _DImgListEvents_DragFileEvent(string srcPath, short mode) {
            this.srcPath = srcPath;
            this.mode = mode;
        }
    }
    
    public class _DImgListEvents_CellLMouseDownEvent {
        
        public short cell;
        
        public short flags;
        
        public _DImgListEvents_CellLMouseDownEvent(short cell, short flags) {
            this.cell = cell;
            this.flags = flags;
        }
    }
    
    public class _DImgListEvents_CellLocalDropTargetEvent {
        
        public short cell;
        
        public _DImgListEvents_CellLocalDropTargetEvent(short cell) {
            this.cell = cell;
        }
    }
    
    public class _DImgListEvents_CellGlyphHitEvent {
        
        public short cell;
        
        public short position;
        
        public int userData;
        
        public _DImgListEvents_CellGlyphHitEvent(short cell, short position, int userData) {
            this.cell = cell;
            this.position = position;
            this.userData = userData;
        }
    }
    
    public class AxImgListEventMulticaster : IMGLISTLib._DImgListEvents {
        
        private AxImgList parent;
        
        public AxImgListEventMulticaster(AxImgList parent) {
            this.parent = parent;
        }
        
        public virtual void CellRequest(short cell) {
            _DImgListEvents_CellRequestEvent e = new _DImgListEvents_CellRequestEvent(cell);
            this.parent.RaiseOnCellRequest(this.parent, e);
        }
        
        public virtual void SelectionChanged() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnSelectionChanged(this.parent, e);
        }
        
        public virtual void CellLMouseDblClk(short cell, short flags) {
            _DImgListEvents_CellLMouseDblClkEvent e = new _DImgListEvents_CellLMouseDblClkEvent(cell, flags);
            this.parent.RaiseOnCellLMouseDblClk(this.parent, e);
        }
        
        public virtual void CellLMouseUp(short cell, short flags) {
            _DImgListEvents_CellLMouseUpEvent e = new _DImgListEvents_CellLMouseUpEvent(cell, flags);
            this.parent.RaiseOnCellLMouseUp(this.parent, e);
        }
        
        public virtual void CellRMouseUp(short cell, short flags) {
            _DImgListEvents_CellRMouseUpEvent e = new _DImgListEvents_CellRMouseUpEvent(cell, flags);
            this.parent.RaiseOnCellRMouseUp(this.parent, e);
        }
        
        public virtual void CellFilenameRequest(short cell) {
            _DImgListEvents_CellFilenameRequestEvent e = new _DImgListEvents_CellFilenameRequestEvent(cell);
            this.parent.RaiseOnCellFilenameRequest(this.parent, e);
        }
        
        public virtual void DropFile(short cell, string filename, short mode) {
            _DImgListEvents_DropFileEvent e = new _DImgListEvents_DropFileEvent(cell, filename, mode);
            this.parent.RaiseOnDropFile(this.parent, e);
        }
        
        public virtual void ScrollTrack(short cell) {
            _DImgListEvents_ScrollTrackEvent e = new _DImgListEvents_ScrollTrackEvent(cell);
            this.parent.RaiseOnScrollTrack(this.parent, e);
        }
        
        public virtual void DragFile(string srcPath, short mode) {
            _DImgListEvents_DragFileEvent e = new _DImgListEvents_DragFileEvent(srcPath, mode);
            this.parent.RaiseOnDragFile(this.parent, e);
        }
        
        public virtual void CellLMouseDown(short cell, short flags) {
            _DImgListEvents_CellLMouseDownEvent e = new _DImgListEvents_CellLMouseDownEvent(cell, flags);
            this.parent.RaiseOnCellLMouseDown(this.parent, e);
        }
        
        public virtual void CellLocalDropTarget(short cell) {
            _DImgListEvents_CellLocalDropTargetEvent e = new _DImgListEvents_CellLocalDropTargetEvent(cell);
            this.parent.RaiseOnCellLocalDropTarget(this.parent, e);
        }
        
        public virtual void CellGlyphHit(short cell, short position, int userData) {
            _DImgListEvents_CellGlyphHitEvent e = new _DImgListEvents_CellGlyphHitEvent(cell, position, userData);
            this.parent.RaiseOnCellGlyphHit(this.parent, e);
        }
    }
    
    public delegate void _DImgListEvents_CellRequestEventHandler(object sender, _DImgListEvents_CellRequestEvent e);
    
    public delegate void _DImgListEvents_CellLMouseDblClkEventHandler(object sender, _DImgListEvents_CellLMouseDblClkEvent e);
    
    public delegate void _DImgListEvents_CellLMouseUpEventHandler(object sender, _DImgListEvents_CellLMouseUpEvent e);
    
    public delegate void _DImgListEvents_CellRMouseUpEventHandler(object sender, _DImgListEvents_CellRMouseUpEvent e);
    
    public delegate void _DImgListEvents_CellFilenameRequestEventHandler(object sender, _DImgListEvents_CellFilenameRequestEvent e);
    
    public delegate void _DImgListEvents_DropFileEventHandler(object sender, _DImgListEvents_DropFileEvent e);
    
    public delegate void _DImgListEvents_ScrollTrackEventHandler(object sender, _DImgListEvents_ScrollTrackEvent e);
    
    public delegate void _DImgListEvents_DragFileEventHandler(object sender, _DImgListEvents_DragFileEvent e);
    
    public delegate void _DImgListEvents_CellLMouseDownEventHandler(object sender, _DImgListEvents_CellLMouseDownEvent e);
    
    public delegate void _DImgListEvents_CellLocalDropTargetEventHandler(object sender, _DImgListEvents_CellLocalDropTargetEvent e);
    
    public delegate void _DImgListEvents_CellGlyphHitEventHandler(object sender, _DImgListEvents_CellGlyphHitEvent e);
}
