' Stores a photo's EXIF and maker-specific camera metadata as an XPO persistent object in the
' table Image_EXIF_Data. Each rational value is kept as two integer columns, `_N` and `_D`, and a
' NonPersistent property packs or unpacks them as an exifCode.eRational. Fields marked
' NonPersistent live only in memory and are never written. FlashUsed and PrintColorSpace derive
' display answers from the stored strings and codes. Before each save, OnSaving runs
' dbUtilities.TrimData, which cuts every persisted string to its Size so the row fits its columns.
Imports DevExpress.Xpo

Namespace DigitalPro.imageDB
    <Persistent("Image_EXIF_Data")> Friend Class EXIFData : Inherits DPBaseObject

        ''' <summary>
        ''' Key(True) makes XPO generate this key when the row is first saved, so new objects need
        ''' not set it.
        ''' </summary>
        <Key(True)> Public OID As Integer

        '*****************************BEGIN EXIF METADATA******************************
        Public lEComp_N As Integer
        ''' <summary>
        ''' This pair of integers is what gets stored; lEComp below is only a view over them.
        ''' </summary>
        Public lEComp_D As Integer

        ''' <summary>
        ''' The getter builds a new eRational from the two stored integers on every call, so
        ''' changing a field of the returned value does not change this object; assign the whole
        ''' property to update both columns. A zero denominator is passed through as is.
        ''' </summary>
        <NonPersistent()> Public Property lEComp() As exifCode.eRational
            Get
                Dim temp As New exifCode.eRational

                temp.Numerator = Me.lEComp_N
                temp.Denominator = Me.lEComp_D

                Return temp
            End Get
            Set(ByVal Value As exifCode.eRational)
                ' The setter always writes numerator and denominator together, keeping the pair
                ' consistent.
                Me.lEComp_N = Value.Numerator
                Me.lEComp_D = Value.Denominator
            End Set
        End Property

        ''' <summary>
        ''' Size sets the column length, and TrimData enforces it on save: for example, a
        ''' 300-character Description is saved as its first 255 characters and the cut is logged.
        ''' </summary>
        <Size(255)> Public Description As String
        <Size(128)> Public Copyright As String

        <Size(32)> Public Artist As String
        <Size(32)> Public DateTime As String
        <Size(32)> Public SubSecond As String
        Public iColorSpace As Short
        <Size(32)> Public ColorSpace As String
        <Size(32)> Public LightSource As String

        Public LensType As Short
        <Size(32)> Public FocusMode As String
        <Size(32)> Public FlashSetting As String
        <Size(32)> Public FlashMode As String
        Public FlashStandardMode As Integer
        <Size(128)> Public OwnerName As String

        ''' <summary>
        ''' This field is never stored, so it is empty on a loaded object; Copy's shallow clone
        ''' shares the same array with the original.
        ''' </summary>
        <NonPersistent()> Public aCanonCF() As Short
        Public Program As Short

        Public DLight As Short
        Public ISO As Integer
        Public NikonISO As Integer
        Public NikonDistance As Integer
        Public NR As String


        Public Orientation As Integer

        'EXIF 2.1 BASIC FIELDS
        Public lFStop_N As Integer
        ''' <summary>
        ''' The rational values from here on all use the same `_N`/`_D` integer pair and
        ''' NonPersistent wrapper as lEComp, so they share its rules: a fresh value on each read and
        ''' both halves written on each set.
        ''' </summary>
        Public lFStop_D As Integer

        <NonPersistent()> Public Property lFStop() As exifCode.eRational
            Get
                Dim temp As New exifCode.eRational

                temp.Numerator = Me.lFStop_N
                temp.Denominator = Me.lFStop_D

                Return temp
            End Get
            Set(ByVal Value As exifCode.eRational)
                Me.lFStop_N = Value.Numerator
                Me.lFStop_D = Value.Denominator
            End Set
        End Property

        Public lShutter_N As Integer
        Public lShutter_D As Integer

        <NonPersistent()> Public Property lShutter() As exifCode.eRational
            Get
                Dim temp As New exifCode.eRational

                temp.Numerator = Me.lShutter_N
                temp.Denominator = Me.lShutter_D

                Return temp
            End Get
            Set(ByVal Value As exifCode.eRational)
                Me.lShutter_N = Value.Numerator
                Me.lShutter_D = Value.Denominator
            End Set
        End Property

        Public lFocal_N As Integer
        Public lFocal_D As Integer

        <NonPersistent()> Public Property lFocal() As exifCode.eRational
            Get
                Dim temp As New exifCode.eRational

                temp.Numerator = Me.lFocal_N
                temp.Denominator = Me.lFocal_D

                Return temp
            End Get
            Set(ByVal Value As exifCode.eRational)
                Me.lFocal_N = Value.Numerator
                Me.lFocal_D = Value.Denominator
            End Set
        End Property

        Public lDPI_N As Integer
        Public lDPI_D As Integer

        <NonPersistent()> Public Property lDPI() As exifCode.eRational
            Get
                Dim temp As New exifCode.eRational

                temp.Numerator = Me.lDPI_N
                temp.Denominator = Me.lDPI_D

                Return temp
            End Get
            Set(ByVal Value As exifCode.eRational)
                Me.lDPI_N = Value.Numerator
                Me.lDPI_D = Value.Denominator
            End Set
        End Property

        ''' <summary>
        ''' Flash is an integer code; FlashUsed reads FlashStandardMode, FlashMode and FlashSetting,
        ''' not this field.
        ''' </summary>
        Public Flash As Short

        'EXIF 2.2

        Public lFComp_N As Integer
        Public lFComp_D As Integer

        <NonPersistent()> Public Property lFComp() As exifCode.eRational
            Get
                Dim temp As New exifCode.eRational

                temp.Numerator = Me.lFComp_N
                temp.Denominator = Me.lFComp_D

                Return temp
            End Get
            Set(ByVal Value As exifCode.eRational)
                Me.lFComp_N = Value.Numerator
                Me.lFComp_D = Value.Denominator
            End Set
        End Property

        Public lMaxAperture_N As Integer
        Public lMaxAperture_D As Integer

        <NonPersistent()> Public Property lMaxAperture() As exifCode.eRational
            Get
                Dim temp As New exifCode.eRational

                temp.Numerator = Me.lMaxAperture_N
                temp.Denominator = Me.lMaxAperture_D

                Return temp
            End Get
            Set(ByVal Value As exifCode.eRational)
                Me.lMaxAperture_N = Value.Numerator
                Me.lMaxAperture_D = Value.Denominator
            End Set
        End Property

        Public MeteringMode As Short
        <Size(32)> Public WB As String
        Public WBAdj As Short
        <Size(32)> Public Quality As String
        <Size(32)> Public Tone As String
        <Size(32)> Public Color As String
        <Size(32)> Public Sharpen As String
        <Size(32)> Public Sensor As String

        <Size(128)> Public Make As String
        <Size(128)> Public Model As String
        <Size(32)> Public CameraVersion As String

        'SPECIFIC MAKE PROPRIETARY TAGS NOT STANDARD EXIF
        <Size(32)> Public AFPos As String

        'Canon Specific
        Public BiasArray_RBias As Single
        Public BiasArray_GBias As Single
        Public BiasArray_BBias As Single
        Public BiasArray_OBias As Single
        ''' <summary>
        ''' This object is created per instance and is not stored; the persisted colour bias values
        ''' are the four BiasArray_ singles above, and no code in this class moves data between
        ''' them.
        ''' </summary>
        <NonPersistent()> Public aColorBalance As New exifCode.ColorBalanceArray

        'Nikon Specific
        Public TurboOff As Integer
        Public TurboLen As Integer

        ''' <summary>
        ''' The zero defaults make TurboResolution return 0 until both dimensions are set.
        ''' </summary>
        Public TurboHeight As Integer = 0
        Public TurboWidth As Integer = 0

        ''' <summary>
        ''' Returns the smaller of the two dimensions: for example, height 120 and width 160 give
        ''' 120, and a 0 in either gives 0.
        ''' </summary>
        <NonPersistent()> Public ReadOnly Property TurboResolution() As Integer
            Get
                Return System.Math.Min(TurboHeight, TurboWidth)
            End Get
        End Property

        'Minolta Specific
        Public JPEGOff As Integer
        Public JPEGLen As Integer

        Public Hue As Short

        Public lEDiff_N As Integer
        Public lEDiff_D As Integer

        <NonPersistent()> Public Property lEDiff() As exifCode.eRational
            Get
                Dim temp As New exifCode.eRational

                temp.Numerator = Me.lEDiff_N
                temp.Denominator = Me.lEDiff_D

                Return temp
            End Get
            Set(ByVal Value As exifCode.eRational)
                Me.lEDiff_N = Value.Numerator
                Me.lEDiff_D = Value.Denominator
            End Set
        End Property

        Public SerialNumber As Integer
        ''' <summary>
        ''' The serial is kept both as an integer and as a string of up to 32 characters, and the
        ''' two fields are set independently.
        ''' </summary>
        <Size(32)> Public SerialNumberString As String

        Public lFocalMin_N As Integer
        Public lFocalMin_D As Integer

        <NonPersistent()> Public Property lFocalMin() As exifCode.eRational
            Get
                Dim temp As New exifCode.eRational

                temp.Numerator = Me.lFocalMin_N
                temp.Denominator = Me.lFocalMin_D

                Return temp
            End Get
            Set(ByVal Value As exifCode.eRational)
                Me.lFocalMin_N = Value.Numerator
                Me.lFocalMin_D = Value.Denominator
            End Set
        End Property

        Public lFocalMax_N As Integer
        Public lFocalMax_D As Integer

        <NonPersistent()> Public Property lFocalMax() As exifCode.eRational
            Get
                Dim temp As New exifCode.eRational

                temp.Numerator = Me.lFocalMax_N
                temp.Denominator = Me.lFocalMax_D

                Return temp
            End Get
            Set(ByVal Value As exifCode.eRational)
                Me.lFocalMax_N = Value.Numerator
                Me.lFocalMax_D = Value.Denominator
            End Set
        End Property

        Public lApMaxWide_N As Integer
        Public lApMaxWide_D As Integer

        <NonPersistent()> Public Property lApMaxWide() As exifCode.eRational
            Get
                Dim temp As New exifCode.eRational

                temp.Numerator = Me.lApMaxWide_N
                temp.Denominator = Me.lApMaxWide_D

                Return temp
            End Get
            Set(ByVal Value As exifCode.eRational)
                Me.lApMaxWide_N = Value.Numerator
                Me.lApMaxWide_D = Value.Denominator
            End Set
        End Property

        Public lApMaxLong_N As Integer
        Public lApMaxLong_D As Integer

        <NonPersistent()> Public Property lApMaxLong() As exifCode.eRational
            Get
                Dim temp As New exifCode.eRational

                temp.Numerator = Me.lApMaxLong_N
                temp.Denominator = Me.lApMaxLong_D

                Return temp
            End Get
            Set(ByVal Value As exifCode.eRational)
                Me.lApMaxLong_N = Value.Numerator
                Me.lApMaxLong_D = Value.Denominator
            End Set
        End Property

        ''' <summary>
        ''' This method has two tests. The first checks the maker strings: FlashMode must be
        ''' non-empty and not "(none)", and FlashSetting must be non-empty. VB string comparison
        ''' treats Nothing as "", so a Nothing FlashMode fails the first check. If the strings do
        ''' not pass, the standard code is used: for example, FlashStandardMode 1 gives True, while
        ''' 16 or 0 give False.
        ''' </summary>
        Friend Function FlashUsed() As Boolean

            If Me.FlashMode <> "" AndAlso Me.FlashMode <> "(none)" AndAlso _
            Me.FlashSetting IsNot Nothing AndAlso Me.FlashSetting <> "" Then
                Return True
            ElseIf Me.FlashStandardMode > 0 AndAlso Me.FlashStandardMode <> 16 Then
                Return True
            End If

            Return False

        End Function

        ''' <summary>
        ''' MemberwiseClone makes a shallow copy of every field, including OID and all inherited
        ''' state. Arrays and aColorBalance are shared with the original, not duplicated.
        ''' </summary>
        Public Function Copy() As EXIFData
            Return Me.MemberwiseClone
        End Function

        ''' <summary>
        ''' A mapped name is returned when Color is "color" (ignoring case and surrounding spaces)
        ''' or when ColorSpace is non-empty. For example, ColorSpace "MODE2" gives "Adobe RGB " with
        ''' its trailing space. A Nothing or empty ColorSpace with Color "Color" matches Case "" and
        ''' gives "Color". An empty ColorSpace with Color "BW" returns "BW" unchanged.
        ''' </summary>
        Friend Function PrintColorSpace() As String

            If LCase(Trim(Me.Color)) = "color" OrElse Me.ColorSpace <> "" Then
                Select Case Me.ColorSpace
                    Case "MODE1" : Return "sRGB "
                    Case "MODE2" : Return "Adobe RGB "
                    Case "MODE3" : Return "Enhanced sRGB"
                    Case "" : Return "Color"
                    Case Else : Return Me.ColorSpace
                End Select
            Else
                Return Me.Color
            End If

        End Function

        ''' <summary>
        ''' The parameterless constructor binds the object to the shared DP.DPDB.dbSession; use the
        ''' other constructor to work in a different XPO session.
        ''' </summary>
        Public Sub New()
            MyBase.New(DP.DPDB.dbSession)
        End Sub
        Public Sub New(ByVal session As DevExpress.Xpo.Session)
            MyBase.New(session)
        End Sub

        ''' <summary>
        ''' Trimming here means over-long strings are shortened rather than rejected by the database
        ''' column.
        ''' </summary>
        Protected Overrides Sub OnSaving()
            dbUtilities.TrimData(Me)
        End Sub

    End Class

End Namespace
