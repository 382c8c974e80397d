Namespace DigitalPro
Partial Class ctlImageProperties
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim MultiEditorRowProperties34 As DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties
        Dim MultiEditorRowProperties35 As DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties
        Dim MultiEditorRowProperties36 As DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties
        Dim MultiEditorRowProperties37 As DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties
        Dim MultiEditorRowProperties38 As DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties
        Dim MultiEditorRowProperties1 As DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties
        Dim MultiEditorRowProperties2 As DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties
        Dim MultiEditorRowProperties3 As DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties
        Dim MultiEditorRowProperties4 As DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties
        Dim MultiEditorRowProperties5 As DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties
        Dim MultiEditorRowProperties6 As DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties
        Dim MultiEditorRowProperties7 As DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties
        Dim MultiEditorRowProperties8 As DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties
        Dim MultiEditorRowProperties9 As DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.gridDImages = New DevExpress.XtraVerticalGrid.PropertyGridControl
        Me.rowFileCategory = New DevExpress.XtraVerticalGrid.Rows.CategoryRow
        Me.rowFileCreated = New DevExpress.XtraVerticalGrid.Rows.EditorRow
        Me.rowFileLength = New DevExpress.XtraVerticalGrid.Rows.EditorRow
        Me.rowFilePriority = New DevExpress.XtraVerticalGrid.Rows.EditorRow
        Me.rowFileDimensions = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRow
        Me.rowEXIFCategory = New DevExpress.XtraVerticalGrid.Rows.CategoryRow
        Me.rowEXIFShutterFocal = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRow
        Me.rowEXIFMeterEComp = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRow
        Me.rowEXIFFocusMode = New DevExpress.XtraVerticalGrid.Rows.EditorRow
        Me.rowEXIFfStopProgram = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRow
        Me.rowEXIFISOSensor = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRow
        Me.rowEXIFCamera = New DevExpress.XtraVerticalGrid.Rows.EditorRow
        Me.rowEXIFFlash = New DevExpress.XtraVerticalGrid.Rows.EditorRow
        Me.rowEXIFWBQualty = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRow
        Me.rowAdvancedCategory = New DevExpress.XtraVerticalGrid.Rows.CategoryRow
        Me.rowEXIFColorTone = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRow
        Me.rowEXIFSharpening = New DevExpress.XtraVerticalGrid.Rows.EditorRow
        Me.rowEXIFLens = New DevExpress.XtraVerticalGrid.Rows.EditorRow
        Me.rowIPTCCategory = New DevExpress.XtraVerticalGrid.Rows.CategoryRow
        Me.rowIPTCCaption = New DevExpress.XtraVerticalGrid.Rows.EditorRow
        Me.rowIPTCByline = New DevExpress.XtraVerticalGrid.Rows.EditorRow
        Me.rowIPTCCopyright = New DevExpress.XtraVerticalGrid.Rows.EditorRow
        Me.rowIPTCImageName = New DevExpress.XtraVerticalGrid.Rows.EditorRow
        Me.rowIPTCByTitle = New DevExpress.XtraVerticalGrid.Rows.EditorRow
        Me.rowIPTCCaptionWriter = New DevExpress.XtraVerticalGrid.Rows.EditorRow
        Me.rowIPTCCity = New DevExpress.XtraVerticalGrid.Rows.EditorRow
        Me.rowIPTCCountry = New DevExpress.XtraVerticalGrid.Rows.EditorRow
        Me.rowIPTCHeadline = New DevExpress.XtraVerticalGrid.Rows.EditorRow
        Me.rowIPTCSpecialInstructions = New DevExpress.XtraVerticalGrid.Rows.EditorRow
        Me.rowIPTCReference = New DevExpress.XtraVerticalGrid.Rows.EditorRow
        Me.rowIPTCSource = New DevExpress.XtraVerticalGrid.Rows.EditorRow
        Me.rowIPTCState = New DevExpress.XtraVerticalGrid.Rows.EditorRow
        Me.rowIPTCCredit = New DevExpress.XtraVerticalGrid.Rows.EditorRow
        Me.rowIPTCCode = New DevExpress.XtraVerticalGrid.Rows.EditorRow
        Me.rowIPTCCategoryShort = New DevExpress.XtraVerticalGrid.Rows.EditorRow
        Me.rowIPTCCategories = New DevExpress.XtraVerticalGrid.Rows.EditorRow
        Me.rowIPTCKeywords = New DevExpress.XtraVerticalGrid.Rows.EditorRow
        Me.rowXMPCategory = New DevExpress.XtraVerticalGrid.Rows.EditorRow
        Me.rowXMPRating = New DevExpress.XtraVerticalGrid.Rows.EditorRow
        Me.rowXMPGenre = New DevExpress.XtraVerticalGrid.Rows.EditorRow
        Me.rowXMPLocation = New DevExpress.XtraVerticalGrid.Rows.EditorRow
        CType(Me.gridDImages, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gridDImages
        '
        Me.gridDImages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridDImages.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gridDImages.Location = New System.Drawing.Point(0, 0)
        Me.gridDImages.Name = "gridDImages"
        Me.gridDImages.OptionsBehavior.Editable = False
        Me.gridDImages.OptionsView.AutoScaleBands = True
        Me.gridDImages.RecordWidth = 15
        Me.gridDImages.RowHeaderWidth = 15
        Me.gridDImages.Rows.AddRange(New DevExpress.XtraVerticalGrid.Rows.BaseRow() {Me.rowFileCategory, Me.rowEXIFCategory, Me.rowAdvancedCategory, Me.rowIPTCCategory, Me.rowXMPCategory})
        Me.gridDImages.ServiceProvider = Nothing
        Me.gridDImages.ShowButtonMode = DevExpress.XtraVerticalGrid.ShowButtonModeEnum.ShowOnlyInEditor
        Me.gridDImages.Size = New System.Drawing.Size(296, 464)
        Me.gridDImages.TabIndex = 73
        Me.gridDImages.TreeButtonStyle = DevExpress.XtraVerticalGrid.TreeButtonStyle.ExplorerBar
        '
        'rowFileCategory
        '
        Me.rowFileCategory.ChildRows.AddRange(New DevExpress.XtraVerticalGrid.Rows.BaseRow() {Me.rowFileCreated, Me.rowFileLength, Me.rowFilePriority, Me.rowFileDimensions})
        Me.rowFileCategory.Name = "rowFileCategory"
        Me.rowFileCategory.Properties.Caption = "Image (File) Info"
        '
        'rowFileCreated
        '
        Me.rowFileCreated.Name = "rowFileCreated"
        Me.rowFileCreated.Properties.Caption = "Created Date"
        Me.rowFileCreated.Properties.FieldName = "EXIF.DateTime"
        Me.rowFileCreated.Properties.Format.FormatString = "g"
        Me.rowFileCreated.Properties.Format.FormatType = DevExpress.Utils.FormatType.DateTime
        '
        'rowFileLength
        '
        Me.rowFileLength.Name = "rowFileLength"
        Me.rowFileLength.Properties.Caption = "File Size"
        Me.rowFileLength.Properties.FieldName = "FileLength"
        Me.rowFileLength.Properties.Format.FormatString = "###,###,###,### bytes"
        Me.rowFileLength.Properties.Format.FormatType = DevExpress.Utils.FormatType.Numeric
        '
        'rowFilePriority
        '
        Me.rowFilePriority.Name = "rowFilePriority"
        Me.rowFilePriority.Properties.Caption = "Priority"
        Me.rowFilePriority.Properties.FieldName = "Priority"
        '
        'rowFileDimensions
        '
        Me.rowFileDimensions.Name = "rowFileDimensions"
        MultiEditorRowProperties34.Caption = "Width"
        MultiEditorRowProperties34.FieldName = "Width"
        MultiEditorRowProperties34.Format.FormatString = "##,###p"
        MultiEditorRowProperties34.Format.FormatType = DevExpress.Utils.FormatType.Numeric
        MultiEditorRowProperties35.Caption = "Height"
        MultiEditorRowProperties35.FieldName = "Height"
        MultiEditorRowProperties35.Format.FormatString = "##,###p"
        MultiEditorRowProperties35.Format.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.rowFileDimensions.PropertiesCollection.AddRange(New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties() {MultiEditorRowProperties34, MultiEditorRowProperties35})
        '
        'rowEXIFCategory
        '
        Me.rowEXIFCategory.ChildRows.AddRange(New DevExpress.XtraVerticalGrid.Rows.BaseRow() {Me.rowEXIFShutterFocal, Me.rowEXIFMeterEComp, Me.rowEXIFFocusMode, Me.rowEXIFfStopProgram, Me.rowEXIFISOSensor, Me.rowEXIFCamera, Me.rowEXIFFlash, Me.rowEXIFWBQualty})
        Me.rowEXIFCategory.Name = "rowEXIFCategory"
        Me.rowEXIFCategory.Properties.Caption = "Shooting (EXIF) Data"
        '
        'rowEXIFShutterFocal
        '
        Me.rowEXIFShutterFocal.Name = "rowEXIFShutterFocal"
        MultiEditorRowProperties36.Caption = "Shutter"
        MultiEditorRowProperties37.Caption = "Focal:"
        MultiEditorRowProperties37.FieldName = "EXIF.lFocal"
        Me.rowEXIFShutterFocal.PropertiesCollection.AddRange(New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties() {MultiEditorRowProperties36, MultiEditorRowProperties37})
        '
        'rowEXIFMeterEComp
        '
        Me.rowEXIFMeterEComp.Name = "rowEXIFMeterEComp"
        MultiEditorRowProperties38.Caption = "Meter"
        MultiEditorRowProperties38.FieldName = "EXIF.MeteringMode"
        MultiEditorRowProperties1.Caption = "E.Comp"
        MultiEditorRowProperties1.FieldName = "EXIF.lEComp"
        Me.rowEXIFMeterEComp.PropertiesCollection.AddRange(New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties() {MultiEditorRowProperties38, MultiEditorRowProperties1})
        '
        'rowEXIFFocusMode
        '
        Me.rowEXIFFocusMode.Name = "rowEXIFFocusMode"
        Me.rowEXIFFocusMode.Properties.Caption = "Focus Mode"
        Me.rowEXIFFocusMode.Properties.FieldName = "EXIF.FocusMode"
        '
        'rowEXIFfStopProgram
        '
        Me.rowEXIFfStopProgram.Name = "rowEXIFfStopProgram"
        MultiEditorRowProperties2.Caption = "fStop"
        MultiEditorRowProperties2.CellWidth = 68
        MultiEditorRowProperties2.FieldName = "EXIF.lFStop"
        MultiEditorRowProperties3.Caption = "Program"
        MultiEditorRowProperties3.CellWidth = 69
        Me.rowEXIFfStopProgram.PropertiesCollection.AddRange(New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties() {MultiEditorRowProperties2, MultiEditorRowProperties3})
        '
        'rowEXIFISOSensor
        '
        Me.rowEXIFISOSensor.Name = "rowEXIFISOSensor"
        MultiEditorRowProperties4.Caption = "ISO"
        MultiEditorRowProperties4.FieldName = "EXIF.ISO"
        MultiEditorRowProperties4.Format.FormatString = "####"
        MultiEditorRowProperties4.Format.FormatType = DevExpress.Utils.FormatType.Numeric
        MultiEditorRowProperties5.Caption = "Sensor"
        MultiEditorRowProperties5.FieldName = "EXIF.Sensor"
        Me.rowEXIFISOSensor.PropertiesCollection.AddRange(New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties() {MultiEditorRowProperties4, MultiEditorRowProperties5})
        '
        'rowEXIFCamera
        '
        Me.rowEXIFCamera.Name = "rowEXIFCamera"
        Me.rowEXIFCamera.Properties.Caption = "Camera:"
        Me.rowEXIFCamera.Properties.FieldName = "EXIF.Model"
        '
        'rowEXIFFlash
        '
        Me.rowEXIFFlash.Name = "rowEXIFFlash"
        Me.rowEXIFFlash.Properties.Caption = "Flash"
        Me.rowEXIFFlash.Properties.FieldName = "EXIF.FlashMode"
        '
        'rowEXIFWBQualty
        '
        Me.rowEXIFWBQualty.Name = "rowEXIFWBQualty"
        MultiEditorRowProperties6.Caption = "WB"
        MultiEditorRowProperties6.FieldName = "EXIF.WB"
        MultiEditorRowProperties7.Caption = "Quality"
        MultiEditorRowProperties7.FieldName = "EXIF.Quality"
        Me.rowEXIFWBQualty.PropertiesCollection.AddRange(New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties() {MultiEditorRowProperties6, MultiEditorRowProperties7})
        '
        'rowAdvancedCategory
        '
        Me.rowAdvancedCategory.ChildRows.AddRange(New DevExpress.XtraVerticalGrid.Rows.BaseRow() {Me.rowEXIFColorTone, Me.rowEXIFSharpening, Me.rowEXIFLens})
        Me.rowAdvancedCategory.Height = 19
        Me.rowAdvancedCategory.Name = "rowAdvancedCategory"
        Me.rowAdvancedCategory.Properties.Caption = "Advanced (Vendor) Data:"
        '
        'rowEXIFColorTone
        '
        Me.rowEXIFColorTone.Name = "rowEXIFColorTone"
        MultiEditorRowProperties8.Caption = "Color"
        MultiEditorRowProperties8.CellWidth = 72
        MultiEditorRowProperties8.FieldName = "EXIF.PrintColorSpace"
        MultiEditorRowProperties9.Caption = "Tone"
        MultiEditorRowProperties9.CellWidth = 75
        MultiEditorRowProperties9.FieldName = "EXIF.Tone"
        MultiEditorRowProperties9.ReadOnly = True
        Me.rowEXIFColorTone.PropertiesCollection.AddRange(New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties() {MultiEditorRowProperties8, MultiEditorRowProperties9})
        '
        'rowEXIFSharpening
        '
        Me.rowEXIFSharpening.Name = "rowEXIFSharpening"
        Me.rowEXIFSharpening.Properties.Caption = "Sharpening"
        Me.rowEXIFSharpening.Properties.FieldName = "EXIF.Sharpen"
        '
        'rowEXIFLens
        '
        Me.rowEXIFLens.Name = "rowEXIFLens"
        Me.rowEXIFLens.Properties.Caption = "Lens:"
        '
        'rowIPTCCategory
        '
        Me.rowIPTCCategory.ChildRows.AddRange(New DevExpress.XtraVerticalGrid.Rows.BaseRow() {Me.rowIPTCCaption, Me.rowIPTCByline, Me.rowIPTCCopyright, Me.rowIPTCImageName, Me.rowIPTCByTitle, Me.rowIPTCCaptionWriter, Me.rowIPTCCity, Me.rowIPTCCountry, Me.rowIPTCHeadline, Me.rowIPTCSpecialInstructions, Me.rowIPTCReference, Me.rowIPTCSource, Me.rowIPTCState, Me.rowIPTCCredit, Me.rowIPTCCode, Me.rowIPTCCategoryShort, Me.rowIPTCCategories, Me.rowIPTCKeywords})
        Me.rowIPTCCategory.Name = "rowIPTCCategory"
        Me.rowIPTCCategory.Properties.Caption = "Captioning (IPTC) Data"
        '
        'rowIPTCCaption
        '
        Me.rowIPTCCaption.Name = "rowIPTCCaption"
        Me.rowIPTCCaption.Properties.Caption = "Caption"
        Me.rowIPTCCaption.Properties.FieldName = "IPTC.Caption"
        '
        'rowIPTCByline
        '
        Me.rowIPTCByline.Name = "rowIPTCByline"
        Me.rowIPTCByline.Properties.Caption = "Creator"
        Me.rowIPTCByline.Properties.FieldName = "IPTC.Byline"
        '
        'rowIPTCCopyright
        '
        Me.rowIPTCCopyright.Name = "rowIPTCCopyright"
        Me.rowIPTCCopyright.Properties.Caption = "Copyright"
        Me.rowIPTCCopyright.Properties.FieldName = "IPTC.Copyright"
        '
        'rowIPTCImageName
        '
        Me.rowIPTCImageName.Name = "rowIPTCImageName"
        Me.rowIPTCImageName.Properties.Caption = "Title:"
        Me.rowIPTCImageName.Properties.FieldName = "IPTC.Object_Name"
        '
        'rowIPTCByTitle
        '
        Me.rowIPTCByTitle.Name = "rowIPTCByTitle"
        Me.rowIPTCByTitle.Properties.Caption = "Job Title:"
        Me.rowIPTCByTitle.Properties.FieldName = "IPTC.ByTitle"
        '
        'rowIPTCCaptionWriter
        '
        Me.rowIPTCCaptionWriter.Name = "rowIPTCCaptionWriter"
        Me.rowIPTCCaptionWriter.Properties.Caption = "Caption Writer:"
        Me.rowIPTCCaptionWriter.Properties.FieldName = "IPTC.Caption_Writer"
        '
        'rowIPTCCity
        '
        Me.rowIPTCCity.Name = "rowIPTCCity"
        Me.rowIPTCCity.Properties.Caption = "City:"
        Me.rowIPTCCity.Properties.FieldName = "IPTC.City"
        '
        'rowIPTCCountry
        '
        Me.rowIPTCCountry.Name = "rowIPTCCountry"
        Me.rowIPTCCountry.Properties.Caption = "Country:"
        Me.rowIPTCCountry.Properties.FieldName = "IPTC.Country_1"
        '
        'rowIPTCHeadline
        '
        Me.rowIPTCHeadline.Height = 18
        Me.rowIPTCHeadline.Name = "rowIPTCHeadline"
        Me.rowIPTCHeadline.Properties.Caption = "Headline:"
        Me.rowIPTCHeadline.Properties.FieldName = "IPTC.Headline"
        '
        'rowIPTCSpecialInstructions
        '
        Me.rowIPTCSpecialInstructions.Name = "rowIPTCSpecialInstructions"
        Me.rowIPTCSpecialInstructions.Properties.Caption = "Instructions:"
        Me.rowIPTCSpecialInstructions.Properties.FieldName = "IPTC.Special_Instructions"
        '
        'rowIPTCReference
        '
        Me.rowIPTCReference.Name = "rowIPTCReference"
        Me.rowIPTCReference.Properties.Caption = "Job ID:"
        Me.rowIPTCReference.Properties.FieldName = "IPTC.Transref"
        '
        'rowIPTCSource
        '
        Me.rowIPTCSource.Name = "rowIPTCSource"
        Me.rowIPTCSource.Properties.Caption = "Source:"
        Me.rowIPTCSource.Properties.FieldName = "IPTC.Source"
        '
        'rowIPTCState
        '
        Me.rowIPTCState.Name = "rowIPTCState"
        Me.rowIPTCState.Properties.Caption = "State:"
        Me.rowIPTCState.Properties.FieldName = "IPTC.State"
        '
        'rowIPTCCredit
        '
        Me.rowIPTCCredit.Name = "rowIPTCCredit"
        Me.rowIPTCCredit.Properties.Caption = "Provider:"
        Me.rowIPTCCredit.Properties.FieldName = "IPTC.Credit"
        '
        'rowIPTCCode
        '
        Me.rowIPTCCode.Name = "rowIPTCCode"
        Me.rowIPTCCode.Properties.Caption = "Country Code:"
        Me.rowIPTCCode.Properties.FieldName = "IPTC.Country_0"
        '
        'rowIPTCCategoryShort
        '
        Me.rowIPTCCategoryShort.Name = "rowIPTCCategoryShort"
        Me.rowIPTCCategoryShort.Properties.Caption = "Coded Category:"
        Me.rowIPTCCategoryShort.Properties.FieldName = "IPTC.Category"
        '
        'rowIPTCCategories
        '
        Me.rowIPTCCategories.Appearance.Options.UseTextOptions = True
        Me.rowIPTCCategories.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.rowIPTCCategories.Name = "rowIPTCCategories"
        Me.rowIPTCCategories.Properties.Caption = "All Categories: "
        Me.rowIPTCCategories.Properties.FieldName = "Categories"
        '
        'rowIPTCKeywords
        '
        Me.rowIPTCKeywords.Appearance.Options.UseTextOptions = True
        Me.rowIPTCKeywords.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.rowIPTCKeywords.Name = "rowIPTCKeywords"
        Me.rowIPTCKeywords.Properties.Caption = "Keywords:"
        Me.rowIPTCKeywords.Properties.FieldName = "Keywords"
        '
        'rowXMPCategory
        '
        Me.rowXMPCategory.ChildRows.AddRange(New DevExpress.XtraVerticalGrid.Rows.BaseRow() {Me.rowXMPRating, Me.rowXMPGenre, Me.rowXMPLocation})
        Me.rowXMPCategory.Name = "rowXMPCategory"
        Me.rowXMPCategory.Properties.Caption = "XMP Data:"
        '
        'rowXMPRating
        '
        Me.rowXMPRating.Name = "rowXMPRating"
        Me.rowXMPRating.Properties.Caption = "Rating (stars):"
        Me.rowXMPRating.Properties.FieldName = "Rating"
        '
        'rowXMPGenre
        '
        Me.rowXMPGenre.Name = "rowXMPGenre"
        Me.rowXMPGenre.Properties.Caption = "Genre"
        Me.rowXMPGenre.Properties.FieldName = "XMP.IntellectualGenre"
        '
        'rowXMPLocation
        '
        Me.rowXMPLocation.Name = "rowXMPLocation"
        Me.rowXMPLocation.Properties.Caption = "Location:"
        Me.rowXMPLocation.Properties.FieldName = "XMP.Location"
        '
        'ctlImageProperties
        '
        Me.Controls.Add(Me.gridDImages)
        Me.Name = "ctlImageProperties"
        Me.Size = New System.Drawing.Size(296, 464)
        CType(Me.gridDImages, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gridDImages As DevExpress.XtraVerticalGrid.PropertyGridControl
    Friend WithEvents rowFileCategory As DevExpress.XtraVerticalGrid.Rows.CategoryRow
    Friend WithEvents rowIPTCCategory As DevExpress.XtraVerticalGrid.Rows.CategoryRow
    Friend WithEvents rowIPTCCountry As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents rowEXIFCategory As DevExpress.XtraVerticalGrid.Rows.CategoryRow
    Friend WithEvents rowIPTCCaption As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents rowEXIFFocusMode As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents rowEXIFWBQualty As DevExpress.XtraVerticalGrid.Rows.MultiEditorRow
    Friend WithEvents rowEXIFfStopProgram As DevExpress.XtraVerticalGrid.Rows.MultiEditorRow
    Friend WithEvents rowEXIFISOSensor As DevExpress.XtraVerticalGrid.Rows.MultiEditorRow
    Friend WithEvents rowEXIFColorTone As DevExpress.XtraVerticalGrid.Rows.MultiEditorRow
    Friend WithEvents rowEXIFCamera As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents rowEXIFSharpening As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents rowEXIFFlash As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents rowEXIFLens As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents rowIPTCByline As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents rowIPTCCity As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents rowIPTCCopyright As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents rowFileCreated As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents rowFileLength As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents rowAdvancedCategory As DevExpress.XtraVerticalGrid.Rows.CategoryRow
    Friend WithEvents rowEXIFMeterEComp As DevExpress.XtraVerticalGrid.Rows.MultiEditorRow
    Friend WithEvents rowFilePriority As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents rowEXIFShutterFocal As DevExpress.XtraVerticalGrid.Rows.MultiEditorRow
    Friend WithEvents rowIPTCImageName As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents rowIPTCByTitle As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents rowIPTCCaptionWriter As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents rowIPTCHeadline As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents rowIPTCSpecialInstructions As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents rowIPTCReference As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents rowIPTCSource As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents rowIPTCState As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents RepositoryItemTextEdit11 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents rowIPTCCredit As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents rowIPTCCode As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents rowIPTCCategoryShort As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents rowIPTCKeywords As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents rowIPTCCategories As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents rowXMPCategory As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents rowXMPRating As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents rowXMPGenre As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents rowXMPLocation As DevExpress.XtraVerticalGrid.Rows.EditorRow
    Friend WithEvents rowFileDimensions As DevExpress.XtraVerticalGrid.Rows.MultiEditorRow
End Class
End Namespace
