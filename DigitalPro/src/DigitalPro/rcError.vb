' Holds the numeric codes of a camera SDK: rcError defines error codes, and rcEvent defines event
' notices with their parameters. Both pack several fields into one 32-bit value, and the masks
' pick each field out with And. rcEvent adds four functions that apply those masks to an event
' code; rcError has only constants, so callers mask its codes themselves.
Option Explicit On
Namespace DigitalPro
''' <summary>
''' A full error code is a component base plus an error id in the low 16 bits. For example,
''' cdERROR_SDK_COMPONENTID + cdFILE_NOT_FOUND is &amp;H2000022, and &amp;H2000022 And
''' cdERROR_ERRORID_MASK gives back &amp;H22.
''' </summary>
Module rcError

    ' errors
    Public Const cdERROR_ISSPECIFIC_MASK = &H80000000
    ''' <summary>
    ''' With the flag mask above it, the layout is: bit 31 marks a component-specific code, bits 24
    ''' to 30 the component, bits 16 to 19 reserved, and bits 0 to 15 the error id. As untyped hex
    ''' literals these are Integer constants, so &amp;H80000000 is the negative value -2147483648.
    ''' </summary>
    Public Const cdERROR_COMPONENTID_MASK = &H7F000000
    Public Const cdERROR_RESERVED_MASK = &HF0000
    Public Const cdERROR_ERRORID_MASK = &HFFFF

    ' error base
    Public Const cdERROR_CLIENT_COMPONENTID = &H1000000
    Public Const cdERROR_SDK_COMPONENTID = &H2000000
    Public Const cdERROR_HSDK_COMPONENTID = &H3000000
    Public Const cdERROR_PROPERTY_PARSING_COMPONENTID = &H4000000
    Public Const cdERROR_VIEW_DEVELOPMENT_COMPONENTID = &H5000000
    Public Const cdERROR_VIEW_DECODING_COMPONENTID = &H6000000
    Public Const cdERROR_COLOR_MAPPING_COMPONENTID = &H7000000
    Public Const cdERROR_PICTURE_COLLECTION_COMPONENTID = &H8000000
    Public Const cdERROR_SETUP_COMPONENTID = &H9000000
    Public Const cdERROR_PS2STI_COMPONENTID = &HA000000
    Public Const cdERROR_PSUSD_COMPONENTID = &HB000000
    Public Const cdERROR_CDSDK_COMPONENTID = &HC000000

    ' + 	ErrorId
    Public Const cdOK = &H0
    Public Const cdUNIMPLEMENTED = &H1
    Public Const cdINTERNAL_ERROR = &H2
    Public Const cdMEM_ALLOC_FAILED = &H3
    Public Const cdMEM_FREE_FAILED = &H4
    Public Const cdOPERATION_CANCELLED = &H5
    Public Const cdINCOMPATIBLE_VERSION = &H6
    Public Const cdNOT_SUPPORTED = &H7
    Public Const cdUNEXPECTED_EXCEPTION = &H8
    Public Const cdPROTECTION_VIOLATION = &H9
    Public Const cdMISSING_SUBCOMPONENT = &HA
    Public Const cdSELECTION_UNAVAILABLE = &HB

    ' Chip Error 
    Public Const cdFILE_IO_ERROR = &H20
    Public Const cdFILE_TOO_MANY_OPEN = &H21
    Public Const cdFILE_NOT_FOUND = &H22
    Public Const cdFILE_OPEN_ERROR = &H23
    Public Const cdFILE_CLOSE_ERROR = &H24
    Public Const cdFILE_SEEK_ERROR = &H25
    Public Const cdFILE_TELL_ERROR = &H26
    Public Const cdFILE_READ_ERROR = &H27
    Public Const cdFILE_WRITE_ERROR = &H28
    Public Const cdFILE_PERMISSION_ERROR = &H29
    Public Const cdFILE_DISK_FULL_ERROR = &H2A
    Public Const cdFILE_ALREADY_EXISTS = &H2B
    Public Const cdFILE_FORMAT_UNRECOGNIZED = &H2C
    Public Const cdFILE_DATA_CORRUPT = &H2D
    Public Const cdFILE_NAMING_NA = &H2E


    Public Const cdDIR_NOT_FOUND = &H40
    Public Const cdDIR_IO_ERROR = &H41
    Public Const cdDIR_ENTRY_NOT_FOUND = &H42
    Public Const cdDIR_ENTRY_EXISTS = &H43
    Public Const cdDIR_NOT_EMPTY = &H44

    Public Const cdPROPERTIES_UNAVAILABLE = &H50
    Public Const cdPROPERTIES_MISMATCH = &H51
    Public Const cdPROPERTIES_NOT_LOADED = &H53

    Public Const cdINVALID_PARAMETER = &H60
    Public Const cdINVALID_HANDLE = &H61
    Public Const cdINVALID_POINTER = &H62
    Public Const cdINVALID_INDEX = &H63
    Public Const cdINVALID_LENGTH = &H64
    Public Const cdINVALID_FN_POINTER = &H65
    Public Const cdINVALID_SORT_FN = &H66


    Public Const cdDEVICE_NOT_FOUND = &H80
    Public Const cdDEVICE_BUSY = &H81
    Public Const cdDEVICE_INVALID = &H82
    Public Const cdDEVICE_EMERGENCY = &H83
    Public Const cdDEVICE_MEMORY_FULL = &H84
    Public Const cdDEVICE_INTERNAL_ERROR = &H85
    Public Const cdDEVICE_INVALID_PARAMETER = &H86
    Public Const cdDEVICE_NO_DISK = &H87
    Public Const cdDEVICE_DISK_ERROR = &H88
    Public Const cdDEVICE_CF_GATE_CHANGED = &H89
    Public Const cdDEVICE_DIAL_CHANGED = &H8A
    Public Const cdDEVICE_NOT_INSTALLED = &H8B
    Public Const cdDEVICE_STAY_AWAKE = &H8C
    Public Const cdDEVICE_NOT_RELEASED = &H8D

    Public Const cdSTREAM_IO_ERROR = &HA0
    Public Const cdSTREAM_NOT_OPEN = &HA1
    Public Const cdSTREAM_ALREADY_OPEN = &HA2
    Public Const cdSTREAM_OPEN_ERROR = &HA3
    Public Const cdSTREAM_CLOSE_ERROR = &HA4
    Public Const cdSTREAM_SEEK_ERROR = &HA5
    Public Const cdSTREAM_TELL_ERROR = &HA6
    Public Const cdSTREAM_READ_ERROR = &HA7
    Public Const cdSTREAM_WRITE_ERROR = &HA8
    Public Const cdSTREAM_PERMISSION_ERROR = &HA9
    Public Const cdSTREAM_COULDNT_BEGIN_THREAD = &HAA
    Public Const cdSTREAM_BAD_OPTIONS = &HAB
    Public Const cdSTREAM_END_OF_STREAM = &HAC


    Public Const cdCOMM_PORT_IS_IN_USE = &HC0
    Public Const cdCOMM_DISCONNECTED = &HC1
    Public Const cdCOMM_DEVICE_INCOMPATIBLE = &HC2
    Public Const cdCOMM_BUFFER_FULL = &HC3
    Public Const cdCOMM_USB_BUS_ERR = &HC4


    Public Const cdUSB_DEVICE_LOCK_ERROR = &HD0
    Public Const cdUSB_DEVICE_UNLOCK_ERROR = &HD1

    Public Const cdSTI_UNKNOWN_ERROR = &HE0
    Public Const cdSTI_INTERNAL_ERROR = &HE1
    Public Const cdSTI_DEVICE_CREATE_ERROR = &HE2
    Public Const cdSTI_DEVICE_RELEASE_ERROR = &HE3

    Public Const cdDEVICE_NOT_LAUNCHED = &HE4

    Public Const cdENUM_NA = &HF0
    Public Const cdINVALID_FN_CALL = &HF1
    Public Const cdHANDLE_NOT_FOUND = &HF2
    Public Const cdINVALID_ID = &HF3
    ''' <summary>
    ''' This is the largest id listed, one above cdINVALID_ID.
    ''' </summary>
    Public Const cdLAST_GENERIC_ERROR_PLUS_ONE = &HF4
End Module

Module rcEvent

    '   Defines of Event notice ID from canon device.

    Public Const cdEVENT_ISSPECIFIC_MASK = &H80000000
    ''' <summary>
    ''' Event layout: bit 31 marks a component-specific event, bits 20 to 30 are reserved, bits 16
    ''' to 19 give the severity, and the low 16 bits give the event id.
    ''' </summary>
    Public Const cdEVENT_RESERVED_MASK = &H7FF00000
    Public Const cdEVENT_SEVERITY_MASK = &HF0000
    Public Const cdEVENT_EVENTID_MASK = &HFFFF


    ''' <summary>
    ''' Severity values sit in bits 16 to 19, so they are compared with the masked result of
    ''' cdEVENT_SEVERITY, not with the raw code.
    ''' </summary>
    Public Const cdEVENT_SEVERITY_NONE = &H0
    Public Const cdEVENT_SEVERITY_WARNING = &H20000
    Public Const cdEVENT_SEVERITY_SHUTDOWN = &H40000

    ''' <summary>
    ''' The Integer mask is widened to Long with sign extension, so &amp;H80000000 becomes
    ''' &amp;HFFFFFFFF80000000; the result is nonzero whenever bit 31 or any higher bit of eventID
    ''' is set.
    ''' </summary>
    Public Function cdEVENT_ISSPECIFIC(ByVal eventID As Long) As Long
        cdEVENT_ISSPECIFIC = (eventID) And CType(cdEVENT_ISSPECIFIC_MASK, Long)
    End Function

    ''' <summary>
    ''' For an event code of &amp;H20005, the And with &amp;HF0000 leaves &amp;H20000, which is
    ''' cdEVENT_SEVERITY_WARNING.
    ''' </summary>
    Public Function cdEVENT_SEVERITY(ByVal eventID As Long) As Long
        cdEVENT_SEVERITY = (eventID) And CType(cdEVENT_SEVERITY_MASK, Long)
    End Function

    Public Function cdEVENT_RESERVEDID(ByVal eventID As Long) As Long
        cdEVENT_RESERVEDID = (eventID) And CType(cdEVENT_RESERVED_MASK, Long)
    End Function

    ''' <summary>
    ''' For &amp;H20005 this gives 5, which is cdEVENT_CONNECTION_TIME_OUT.
    ''' </summary>
    Public Function cdEVENT_EVENTID(ByVal eventID As Long) As Long
        cdEVENT_EVENTID = (eventID) And CType(cdEVENT_EVENTID_MASK, Long)
    End Function

    ''' <summary>
    ''' Battery values hold two fields: the level in the low four bits, read with
    ''' BATTERY_LEVEL_MASK, and the kind in the top four bits, read with BATTERY_KIND_MASK. A value
    ''' of &amp;H20000006 reads as kind &amp;H20000000, BATTERY_KIND_LI, and level 6,
    ''' BATTERY_LEVEL_NORMAL.
    ''' </summary>
    Public Const cdEVENT_BATTERY_LEVEL_CHANGED = &H1
    Public Const BATTERY_LEVEL_MASK = &HF
    Public Const BATTERY_LEVEL_NORMAL = &H6
    Public Const BATTERY_LEVEL_WEAK = &H4
    Public Const BATTERY_LEVEL_SAFETY_LOW = &H3
    Public Const BATTERY_LEVEL_LB = &H2

    Public Const BATTERY_STATUS_NORMAL = &H6
    Public Const BATTERY_STATUS_WEAK = &H4
    Public Const BATTERY_STATUS_SAFETY_LOW = &H3

    Public Const BATTERY_KIND_MASK = &HF0000000
    Public Const BATTERY_KIND_UNKNOWN = &H0
    Public Const BATTERY_KIND_AC = &H10000000
    Public Const BATTERY_KIND_LI = &H20000000
    Public Const BATTERY_KIND_NIH = &H30000000
    Public Const BATTERY_KIND_NICD = &H40000000
    Public Const BATTERY_KIND_ALMN = &H50000000

    Public Const cdEVENT_DIAL_CHANGE = &H2
    Public Const cdEVENT_CF_GATE_CHANGED = &H3
    Public Const cdEVENT_PARAM_CF_GATE_OPEN = &H0
    Public Const cdEVENT_BATT_COVER_CHANGED = &H4
    Public Const cdEVENT_PARAM_BATT_COVER_OPEN = &H0
    Public Const cdEVENT_CONNECTION_TIME_OUT = &H5


    Public Const cdEVENT_CONNECTION_DISAPPEARED = &HD
    Public Const cdEVENT_UPDATE_CAMERA_CONDITIONS = &HE

    ''' <summary>
    ''' File parameters are single bits, so several can be set in one value and each is tested with
    ''' And. For instance, &amp;H5 holds both FILE_CREATED and FILE_ATTRIBUTE_CHANGED.
    ''' </summary>
    Public Const cdEVENT_PARAM_FILE_CREATED = &H1
    Public Const cdEVENT_PARAM_FILE_REMOVED = &H2
    Public Const cdEVENT_PARAM_FILE_ATTRIBUTE_CHANGED = &H4
    Public Const cdEVENT_PARAM_FORMATED = &H100
    Public Const cdEVENT_PARAM_PTP = &H10000

    ''' <summary>
    ''' Lock types 1 to 6 are bits 0 to 5, and the two display flags are bits 24 and 25, so all
    ''' eight can be combined in one value.
    ''' </summary>
    Public Const cdEVENT_CHANGE_LOCK_STATUS = &HF
    Public Const cdEVENT_PARAM_DISPLAY_PLAY_OR_NENU = &H1000000
    Public Const cdEVENT_PARAM_PROCESSING_REC_OR_PREPARE_REC = &H2000000
    Public Const cdEVENT_PARAM_LOCK_TYPE1 = &H1
    Public Const cdEVENT_PARAM_LOCK_TYPE2 = &H2
    Public Const cdEVENT_PARAM_LOCK_TYPE3 = &H4
    Public Const cdEVENT_PARAM_LOCK_TYPE4 = &H8
    Public Const cdEVENT_PARAM_LOCK_TYPE5 = &H10
    Public Const cdEVENT_PARAM_LOCK_TYPE6 = &H20

    ' *** EVENT Release Component *** // canon sdk event for pcc
    ' Unrecoverable Error occured
    Public Const cdEVENT_UNRECOVERABLE_ERROR = &H6
    ' Received unknown command from PC (Driver version miss?)
    Public Const cdEVENT_UNKNOWN_COMMAND_RECEIVED = &H7
    ' Paramers in camera have been changed.
    Public Const cdEVENT_RELEASE_PARAM_CHANGED = &HB

    '***** define EventData for Release parameter changed ****//
    Public Const cdRELEASE_EVENT_RESET_HW_ERROR = &HA
    ''' <summary>
    ''' These values are whole numbers from 1 to 5, not bits; 3 equals 1 Or 2, so they cannot be
    ''' combined and read back with And.
    ''' </summary>
    Public Const HW_ERROR_PARAM_CAPTURE_FAULT = &H1
    Public Const HW_ERROR_PARAM_LENSE_CLOSE = &H2
    Public Const HW_ERROR_PARAM_CAPTURE_MODE_DEPTH = &H3
    Public Const HW_ERROR_PARAM_SENSOR_CLEANING = &H4
    Public Const HW_ERROR_PARAM_SILENT_OPERATION = &H5

    ' Commnads from Software  for PCC
    Public Const cdRELEASE_EVENT_CHANGED_BY_UI = &H1B
    Public Const cdRELEASE_EVENT_RELEASE_START = &H1C
    Public Const cdRESEASE_EVENT_RELEASE_COMPLETE = &H1D
    Public Const cdRELEASE_EVENT_CAM_RELEASE_ON = &H1E
    Public Const cdRELEASE_EVENT_ROTATION_ANGLE_CHANGED = &H1F
    Public Const cdRELEASE_EVENT_ABORT_PC_EVF = &H20
    Public Const cdRELEASE_EVENT_ENABLE_PC_EVF = &H21

End Module
End Namespace
