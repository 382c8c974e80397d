// Stand-in for the Canon RAW SDK's CDTYPES (types of RCSDK.dll): the structures and enums that
// CDSDK.vb and clCanon.vb are declared against. RCSDK.dll itself is absent, so every call into it
// fails and the program's own code handles that; the structures carry only the fields the program
// sets or reads, and the enum values are this stand-in's own numbering.

namespace CDTYPES
{
    public enum ImageProperty
    {
        cdBASE_IMG_PROP_HEIGHT = 0x0100,
        cdBASE_IMG_PROP_ROTATION_ANGLE = 0x0101,
        cdBASE_IMG_PROP_WIDTH = 0x0102,
        cdIMG_PROP_AEB_EXPOSURE_COMP = 0x1000,
        cdIMG_PROP_AF_DISTANCE = 0x1001,
        cdIMG_PROP_AIAE = 0x1002,
        cdIMG_PROP_APERTUREVALUE_DCF = 0x1003,
        cdIMG_PROP_AUTOWHITEBALANCE_DCF = 0x1004,
        cdIMG_PROP_AV = 0x1005,
        cdIMG_PROP_AV_MAX = 0x1006,
        cdIMG_PROP_AV_OPEN = 0x1007,
        cdIMG_PROP_BODY_ID = 0x1008,
        cdIMG_PROP_BODY_ID_DESC = 0x1009,
        cdIMG_PROP_COLORSPACE_DCF = 0x100A,
        cdIMG_PROP_COLORSPACE_EX = 0x100B,
        cdIMG_PROP_COLOR_GAIN = 0x100C,
        cdIMG_PROP_COMMENT = 0x100D,
        cdIMG_PROP_CONFIG_NAME = 0x100E,
        cdIMG_PROP_EF = 0x100F,
        cdIMG_PROP_EF_GUIDE_NUMBER = 0x1010,
        cdIMG_PROP_EXPOSUREMODE_DCF = 0x1011,
        cdIMG_PROP_EXPOSURE_COMP = 0x1012,
        cdIMG_PROP_FLASH_COMP = 0x1013,
        cdIMG_PROP_FOCAL_LENGTH = 0x1014,
        cdIMG_PROP_FOCAL_LENGTH_DCF = 0x1015,
        cdIMG_PROP_FOCAL_LENGTH_TELE = 0x1016,
        cdIMG_PROP_FOCAL_LENGTH_WIDE = 0x1017,
        cdIMG_PROP_FOCUS_MODE = 0x1018,
        cdIMG_PROP_FOCUS_POSITION = 0x1019,
        cdIMG_PROP_ISO_SPEED_RATINGS = 0x101A,
        cdIMG_PROP_IS_SETTING = 0x101B,
        cdIMG_PROP_LENS_TYPE = 0x101C,
        cdIMG_PROP_MODEL_NAME = 0x101D,
        cdIMG_PROP_SENSITIVITY = 0x101E,
        cdIMG_PROP_SERIAL_NUMBER = 0x101F,
        cdIMG_PROP_SHARPNESS = 0x1020,
        cdIMG_PROP_SHOOTING_MODE = 0x1021,
        cdIMG_PROP_SHUTTERSPEED_DCF = 0x1022,
        cdIMG_PROP_SLOW_SHUTTER = 0x1023,
        cdIMG_PROP_TV = 0x1024,
        cdIMG_PROP_WB_COLOR_TEMP = 0x1025,
        cdIMG_PROP_WHITE_BALANCE = 0x1026
    }

    public enum FocusMode
    {
        cdFOCUS_MODE_UNKNOWN = 0,
        cdFOCUS_MODE_AI_FOCUS_AF = 1,
        cdFOCUS_MODE_AI_SERVO_AF = 2,
        cdFOCUS_MODE_CONTINUOUS_AF = 3,
        cdFOCUS_MODE_MF = 4,
        cdFOCUS_MODE_ONE_SHOT_AF = 5,
        cdFOCUS_MODE_PAN_FOCUS = 6,
        cdFOCUS_MODE_SINGLE_AF = 7
    }

    public enum ShootingMode
    {
        cdSHOOTING_MODE_AUTO = 1,
        cdSHOOTING_MODE_AV = 2,
        cdSHOOTING_MODE_BULB = 3,
        cdSHOOTING_MODE_BW = 4,
        cdSHOOTING_MODE_FAR_SCENE = 5,
        cdSHOOTING_MODE_FAST_SHUTTER = 6,
        cdSHOOTING_MODE_PORTRAIT = 7,
        cdSHOOTING_MODE_PROGRAM = 8,
        cdSHOOTING_MODE_SPOT = 9
    }
}
