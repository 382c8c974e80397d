' Declares the exports of RCSDK.dll as P/Invoke functions, so VB code can call the native library
' directly. The signatures chain Integer handles: CDOpenSource writes a source handle that the
' property, volume, image-size and UI calls take; volume enumeration yields volume handles; item
' enumeration yields item handles; and the thumbnail, picture, movie and sound calls turn an item
' handle into an image-data handle. Most collections follow one shape: a Reset call writes an
' enumeration handle, Next calls fetch one element at a time, a Count call reports the total, and
' Release takes the handle back.
Namespace DigitalPro
''' <summary>
''' Module members are shared, so callers in the namespace use these declarations without
''' qualification; nothing is stored here, and every handle lives in the native library or in the
''' caller's variables.
''' </summary>
Module CDSDK


#Region "Function Declarations"

    ''' <summary>
    ''' The version structure is passed by reference so the library can fill it in, while Opt is
    ''' passed by value.
    ''' </summary>
    Declare Function RCStartSDK Lib "RCSDK.dll" (ByRef pVersion As CDTYPES.cdVersionInfo, ByVal Opt As Integer) As Integer
    Declare Function RCFinishSDK Lib "RCSDK.dll" () As Integer
    Declare Function RCGetSDKVersion Lib "RCSDK.dll" (ByRef pVersion As CDTYPES.cdVersionInfo) As Integer




    ''' <summary>
    ''' The storage medium describes the RAW source, and the new object handle is written back
    ''' through hRaw; RCSetParamValue, RCIsSupportParamItem, RCReflectParamValues, RCDevelop and
    ''' RCDisposeRAWObject all take that same Integer.
    ''' </summary>
    Declare Function RCCreateRAWObject Lib "RCSDK.dll" (ByRef cdStgMedium As CDTYPES.cdStgMedium, ByRef hRaw As Integer) As Integer
    Declare Function RCDisposeRAWObject Lib "RCSDK.dll" (ByVal hRaw As Integer) As Integer
    Declare Function RCSetParamValue Lib "RCSDK.dll" (ByVal hRaw As Integer, ByVal PrmID As Integer, ByVal PrmVal As Integer) As Integer
    ''' <summary>
    ''' Available is written by the library, so a caller can test a parameter ID against a RAW
    ''' object before handing it to RCSetParamValue.
    ''' </summary>
    Declare Function RCIsSupportParamItem Lib "RCSDK.dll" (ByVal hRaw As Integer, ByVal PrmID As Integer, ByRef Available As Integer) As Integer
    Declare Function RCReflectParamValues Lib "RCSDK.dll" (ByVal hRaw As Integer, ByVal CopyDir As Integer) As Integer
    ''' <summary>
    ''' The callback is a managed delegate that is marshaled to a native function pointer. The
    ''' delegate object must stay reachable for as long as the library may call it; otherwise the
    ''' garbage collector can reclaim it while native code still holds the pointer.
    ''' </summary>
    Declare Function RCDevelop Lib "RCSDK.dll" (ByVal hRaw As Integer, ByVal Action As Integer, ByVal TgtFormat As Integer, _
                        ByRef pAreaAndRatio As CDTYPES.cdDevT_Dimension, ByRef pStgMedium As CDTYPES.cdStgMedium, ByVal pCallbackFunc As clCanon.DevelopProgressFuncDelegate, _
                        ByVal Context As Integer, ByVal ProgressOption As Integer) As Integer

    Declare Function CDGetPreviousDeviceInfo Lib "RCSDK.dll" (ByVal Selector As Integer, ByRef pSourceInfo As CDTYPES.cdSourceInfo) As Integer
    ''' <summary>
    ''' The library name is written RCSDK.DLL here and RCSDK.dll elsewhere; Windows matches DLL
    ''' names without regard to case, so both spellings load one module. The handle written to
    ''' phEnum feeds CDEnumDeviceNext and CDGetDeviceCount, and is then passed to
    ''' CDEnumDeviceRelease.
    ''' </summary>
    Declare Function CDEnumDeviceReset Lib "RCSDK.DLL" (ByVal Kind As Integer, ByRef phEnum As Integer) As Integer
    Declare Function CDEnumDeviceNext Lib "RCSDK.DLL" (ByVal hEnum As Integer, ByRef pSourceInfo As CDTYPES.cdSourceInfo) As Integer
    Declare Function CDGetDeviceCount Lib "RCSDK.DLL" (ByVal hEnum As Integer, ByRef pCount As Integer) As Integer
    Declare Function CDEnumDeviceRelease Lib "RCSDK.DLL" (ByVal hEnum As Integer) As Integer
    Declare Function CDGetPluggedDevice Lib "RCSDK.DLL" (ByRef pSourceInfo As CDTYPES.cdSourceInfo) As Integer

    ''' <summary>
    ''' The source info goes in by reference and the source handle comes back through phSource;
    ''' CDCloseSource takes that same value.
    ''' </summary>
    Declare Function CDOpenSource Lib "RCSDK.DLL" (ByRef pSourceInfo As CDTYPES.cdSourceInfo, ByRef phSource As Integer) As Integer
    Declare Function CDCloseSource Lib "RCSDK.DLL" (ByVal hSource As Integer) As Integer
    ''' <summary>
    ''' Unlike RCDevelop, this call takes the callback as a plain Integer address rather than a
    ''' delegate. The caller must therefore produce a native function pointer itself. The hFunc
    ''' written back is what CDUnregisterEventCallbackFunction takes.
    ''' </summary>
    Declare Function CDRegisterEventCallbackFunction Lib "RCSDK.DLL" (ByVal hSource As Integer, ByVal pFunc As Integer, ByVal Context As Integer, ByRef hFunc As Integer) As Integer
    Declare Function CDUnregisterEventCallbackFunction Lib "RCSDK.DLL" (ByVal hSource As Integer, ByVal hFunc As Integer) As Integer

    Declare Function CDEnumDevicePropertyReset Lib "RCSDK.DLL" (ByVal hSource As Integer, ByVal Opt As Integer, ByRef phEnum As Integer) As Integer
    Declare Function CDEnumDevicePropertyNext Lib "RCSDK.DLL" (ByVal hEnum As Integer, ByRef pDevPropStruct As CDTYPES.cdDevicePropertyStruct) As Integer
    Declare Function CDGetDevicePropertyCount Lib "RCSDK.DLL" (ByVal hEnum As Integer, ByRef pCount As Integer) As Integer
    Declare Function CDEnumDevicePropertyRelease Lib "RCSDK.DLL" (ByVal hEnum As Integer) As Integer
    ''' <summary>
    ''' The buffer is an Integer address, so it has to point at memory the garbage collector will
    ''' not move. pBufSize is passed by reference, so the library can both read and write the size.
    ''' </summary>
    Declare Function CDGetDevicePropertyData Lib "RCSDK.DLL" (ByVal hSource As Integer, ByVal DevPropID As Integer, ByRef pBufSize As Integer, ByVal pBuf As Integer, ByVal Opt As Integer) As Integer
    Declare Function CDSetDevicePropertyData Lib "RCSDK.DLL" (ByVal hSource As Integer, ByVal DevPropID As Integer, ByRef pBufSize As Integer, ByVal pBuf As Integer) As Integer

    Declare Function CDEnumSupportedImageSizeReset Lib "RCSDK.DLL" (ByVal hSource As Integer, ByVal Opt As Integer, ByRef phEnum As Integer) As Integer
    Declare Function CDEnumSupportedImageSizeNext Lib "RCSDK.DLL" (ByVal hEnum As Integer, ByRef pSpec As CDTYPES.cdImageSizeSpec) As Integer
    Declare Function CDGetSupportedImageSizeCount Lib "RCSDK.DLL" (ByVal hEnum As Integer, ByRef pCount As Integer) As Integer
    Declare Function CDEnumSupportedImageSizeRelease Lib "RCSDK.DLL" (ByVal hEnum As Integer) As Integer

    ''' <summary>
    ''' Both personal-function structures are passed by reference, in the get and the set call
    ''' alike.
    ''' </summary>
    Declare Function CDGetPersonalFunctionSetting Lib "RCSDK.DLL" (ByVal hSource As Integer, ByRef pPersonalFunction As CDTYPES.cdPersonalFunction, ByRef pPersonalFunctionValue As CDTYPES.cdPersonalFunctionValue) As Integer
    Declare Function CDSetPersonalFunctionSetting Lib "RCSDK.DLL" (ByVal hSource As Integer, ByRef pPersonalFunction As CDTYPES.cdPersonalFunction, ByRef pPersonalFunctionValue As CDTYPES.cdPersonalFunctionValue) As Integer
    Declare Function CDLockUI Lib "RCSDK.DLL" (ByVal hSource As Integer) As Integer
    Declare Function CDUnlockUI Lib "RCSDK.DLL" (ByVal hSource As Integer) As Integer
    Declare Function CDSetUILockTimeOutTime Lib "RCSDK.DLL" (ByVal hSource As Integer, ByVal Time As Integer) As Integer

    ''' <summary>
    ''' CDFormat takes a volume handle, as written by CDEnumVolumeNext, not a source handle.
    ''' </summary>
    Declare Function CDFormat Lib "RCSDK.DLL" (ByVal hVolume As Integer) As Integer
    Declare Function CDEnumVolumeReset Lib "RCSDK.DLL" (ByVal hSource As Integer, ByRef phEnum As Integer) As Integer
    Declare Function CDEnumVolumeNext Lib "RCSDK.DLL" (ByVal hEnum As Integer, ByRef phVolume As Integer) As Integer
    Declare Function CDGetVolumeCount Lib "RCSDK.DLL" (ByVal hEnum As Integer, ByRef pCount As Integer) As Integer
    Declare Function CDEnumVolumeRelease Lib "RCSDK.DLL" (ByVal hEnum As Integer) As Integer
    Declare Function CDGetVolumeInfo Lib "RCSDK.DLL" (ByVal hVolume As Integer, ByRef pVolInfo As CDTYPES.cdVolumeInfo) As Integer

    Declare Function CDEnumItemReset Lib "RCSDK.DLL" (ByVal hParent As Integer, ByVal Opt As Integer, ByRef phEnum As Integer) As Integer
    Declare Function CDEnumItemNext Lib "RCSDK.DLL" (ByVal hEnum As Integer, ByRef phItem As Integer) As Integer
    Declare Function CDGetItemCount Lib "RCSDK.DLL" (ByVal hEnum As Integer, ByRef pCount As Integer) As Integer
    Declare Function CDEnumItemRelease Lib "RCSDK.DLL" (ByVal hEnum As Integer) As Integer
    ''' <summary>
    ''' Compared with CDEnumItemReset, this adds a Depth argument. It yields image item handles of
    ''' the kind that RCOpenImage, RCGetThumbnail and RCGetPicture take.
    ''' </summary>
    Declare Function CDEnumImageItemReset Lib "RCSDK.DLL" (ByVal hItem As Integer, ByVal Depth As Integer, ByVal Opt As Integer, ByRef phEnum As Integer) As Integer
    Declare Function CDEnumImageItemNext Lib "RCSDK.DLL" (ByVal hEnum As Integer, ByRef phImage As Integer) As Integer
    Declare Function CDGetImageItemCount Lib "RCSDK.DLL" (ByVal hEnum As Integer, ByRef pCount As Integer) As Integer
    Declare Function CDEnumImageItemRelease Lib "RCSDK.DLL" (ByVal hEnum As Integer) As Integer
    Declare Function RCGetItemInfo Lib "RCSDK.dll" (ByVal hItem As Integer, ByRef pItemInfo As CDTYPES.cdItemInfo) As Integer

    ''' <summary>
    ''' The storage medium is passed ByVal here, so the callee gets a copy of the structure and any
    ''' change it makes does not reach the caller; only phImgItem is written back. CDMakeImageItem
    ''' and RCMakeImageItem have the same signature and differ only in export name.
    ''' </summary>
    Declare Function CDMakeImageItem Lib "RCSDK.DLL" (ByVal StgMedium As CDTYPES.cdStgMedium, ByVal Format_Renamed As Integer, ByRef phImgItem As Integer) As Integer
    Declare Function RCMakeImageItem Lib "RCSDK.DLL" (ByVal StgMedium As CDTYPES.cdStgMedium, ByVal Format_Renamed As Integer, ByRef phImgItem As Integer) As Integer

    Declare Function RCOpenImage Lib "RCSDK.dll" (ByVal hImgItem As Integer) As Integer
    Declare Function RCCloseImage Lib "RCSDK.dll" (ByVal hImgItem As Integer) As Integer
    Declare Function RCGetThumbnail Lib "RCSDK.dll" (ByVal hImgItem As Integer, ByRef phImgData As Integer) As Integer
    ''' <summary>
    ''' The thumbnail, picture, movie and sound calls each write an image-data handle, which
    ''' RCGetImageDataInfo and RCGetImageData accept.
    ''' </summary>
    Declare Function RCGetPicture Lib "RCSDK.dll" (ByVal hImgItem As Integer, ByRef phImgData As Integer) As Integer
    Declare Function CDGetMovie Lib "RCSDK.DLL" (ByVal hImgItem As Integer, ByRef phImgData As Integer) As Integer
    Declare Function CDGetSound Lib "RCSDK.DLL" (ByVal hImgItem As Integer, ByRef phImgData As Integer) As Integer
    Declare Function RCEnumImageDataInItemReset Lib "RCSDK.dll" (ByVal hImgItem As Integer, ByRef phEnum As Integer) As Integer
    Declare Function RCEnumImageDataInItemNext Lib "RCSDK.dll" (ByVal hEnum As Integer, ByRef phImgData As Integer) As Integer
    Declare Function CDGetImageDataInItemCount Lib "RCSDK.DLL" (ByVal hEnum As Integer, ByRef pCount As Integer) As Integer
    Declare Function RCEnumImageDataInItemRelease Lib "RCSDK.dll" (ByVal hEnum As Integer) As Integer
    Declare Function RCGetImageDataInfo Lib "RCSDK.dll" (ByVal hImgData As Integer, ByRef pImgDataInfo As CDTYPES.cdImageDataInfo) As Integer
    ''' <summary>
    ''' This uses the same delegate type as RCDevelop, so the same reachability rule applies for as
    ''' long as this call may invoke it.
    ''' </summary>
    Declare Function RCGetImageData Lib "RCSDK.dll" (ByVal hImgData As Integer, ByRef StgMediumDest As CDTYPES.cdStgMedium, ByVal pCallbackFunc As clCanon.DevelopProgressFuncDelegate, _
                ByVal Context As Integer, ByVal ProgressOption As Integer) As Integer

    ''' <summary>
    ''' The Declare has no Ansi, Unicode or Auto modifier, so VB marshals pModelName as an ANSI
    ''' string. The callback is again a raw Integer address, and pAddInfo is written back by
    ''' reference.
    ''' </summary>
    Declare Function CDAddPicture Lib "RCSDK.DLL" (ByRef pSrc As CDTYPES.cdStgMedium, ByRef pSrcFileFormat As CDTYPES.cdImageFormatStruct, ByVal hVolume As Integer, _
            ByVal hFolder As Integer, ByVal CompQuality As Short, ByRef pModelName As String, ByVal OptionFlags As Integer, _
            ByRef pAddImageProps As CDTYPES.cdAddPictureProps, ByVal pCallbackFunc As Integer, ByVal Context As Integer, ByVal ProgressOption As Integer, ByRef pAddInfo As CDTYPES.cdAddPictureInfo) As Integer

    Declare Function CDDeleteImage Lib "RCSDK.DLL" (ByVal hParent As Integer, ByVal hImgItem As Integer) As Integer
    Declare Function CDIsPrintMarked Lib "RCSDK.DLL" (ByVal hImgItem As Integer, ByRef pbMarded As Integer) As Integer
    Declare Function CDIsSlideMarked Lib "RCSDK.DLL" (ByVal hImgItem As Integer, ByRef pbMarded As Integer) As Integer
    Declare Function CDIsTransferMarked Lib "RCSDK.DLL" (ByVal hImgItem As Integer, ByRef pbMarded As Integer) As Integer
    Declare Function RCEnumBaseImageDataPropertyReset Lib "RCSDK.DLL" (ByVal hImgData As Integer, ByRef phEnum As Integer) As Integer
    Declare Function RCEnumBaseImageDataPropertyNext Lib "RCSDK.DLL" (ByVal hImgData As Integer, ByRef pBaseImgPropStruct As CDTYPES.cdBaseImagePropertyStruct) As Integer
    Declare Function RCGetBaseImageDataPropertyCount Lib "RCSDK.DLL" (ByVal hEnum As Integer, ByRef pCount As Integer) As Integer
    Declare Function RCEnumBaseImageDataPropertyRelease Lib "RCSDK.DLL" (ByVal hEnum As Integer) As Integer
    ''' <summary>
    ''' Here pBuf is a raw address. RC_VB_GetBaseImageDataProperty binds the same export to a Byte
    ''' array instead.
    ''' </summary>
    Declare Function RCGetBaseImageDataProperty Lib "RCSDK.DLL" (ByVal hImgData As Integer, ByVal BaseImgPropID As Integer, ByRef pBufSize As Integer, ByVal pBuf As Integer) As Integer
    ''' <summary>
    ''' Alias binds this name to the RCGetBaseImageDataProperty export, so both declarations reach
    ''' one native function. This one passes a Byte array, so callers need no unmanaged buffer.
    ''' </summary>
    Declare Function RC_VB_GetBaseImageDataProperty Lib "RCSDK.DLL" Alias "RCGetBaseImageDataProperty" (ByVal hImgData As Integer, ByVal BaseImgPropID As Integer, ByRef pBufSize As Integer, ByVal pBuf() As Byte) As Integer
    ''' <summary>
    ''' The RC_VB_ names are aliases for the RCEnumImageItemProperty and RCGetImageItemProperty
    ''' exports, exposed under different VB names.
    ''' </summary>
    Declare Function RC_VB_EnumImageItemPropertyReset Lib "RCSDK.DLL" Alias "RCEnumImageItemPropertyReset" (ByVal hImgItem As Integer, ByRef phEnum As Integer) As Integer
    Declare Function RC_VB_EnumImageItemPropertyNext Lib "RCSDK.DLL" Alias "RCEnumImageItemPropertyNext" (ByVal hEnum As Integer, ByRef pImgPropStruct As CDTYPES.cdImagePropertyStruct) As Integer
    Declare Function RC_VB_GetImageItemPropertyCount Lib "RCSDK.DLL" Alias "RCGetImageItemPropertyCount" (ByVal hEnum As Integer, ByRef pCount As Integer) As Integer
    Declare Function RC_VB_EnumImageItemPropertyRelease Lib "RCSDK.DLL" Alias "RCEnumImageItemPropertyRelease" (ByVal hEnum As Integer) As Integer
    ''' <summary>
    ''' pBufSize is a Short here, while CDGetImageItemProperty uses Integer, so a size passed
    ''' through this declaration cannot exceed 32767.
    ''' </summary>
    Declare Function RC_VB_GetImageItemProperty Lib "RCSDK.DLL" Alias "RCGetImageItemProperty" (ByVal hImgItem As Integer, ByVal ImgPropID As Integer, ByRef pBufSize As Short, ByVal pBuf() As Byte) As Integer
    Declare Function CDGetImageItemProperty Lib "RCSDK.DLL" (ByVal hImgItem As Integer, ByVal ImgPropID As Integer, ByRef pBufSize As Integer, ByVal pBuf As Integer) As Integer
    Declare Function CDSetImageItemProperty Lib "RCSDK.DLL" (ByVal hImgItem As Integer, ByVal ImgPropID As Integer, ByRef pBufSize As Integer, ByVal pBuf As Integer) As Integer
    Declare Function CDFlashImageItemProperty Lib "RCSDK.DLL" (ByVal hImgItem As Integer) As Integer

    Declare Function CDEnumIIMInfoReset Lib "RCSDK.DLL" (ByVal hImgItem As Integer, ByRef phEnum As Integer) As Integer
    Declare Function CDEnumIIMInfoNext Lib "RCSDK.DLL" (ByVal hEnum As Integer, ByRef pIIMInfoStruct As CDTYPES.cdIIMInfoStruct) As Integer
    Declare Function CDGetIIMInfoCount Lib "RCSDK.DLL" (ByVal hEnum As Integer, ByRef pCount As Integer) As Integer
    Declare Function CDEnumIIMInfoRelease Lib "RCSDK.DLL" (ByVal hEnum As Integer) As Integer
    ''' <summary>
    ''' RecordNo and DataSetNo are single bytes passed by value. The buffer is an Integer address
    ''' whose size goes by reference, as in the other property calls.
    ''' </summary>
    Declare Function CDGetIIMData Lib "RCSDK.DLL" (ByVal hImgItem As Integer, ByVal RecordNo As Byte, ByVal DataSetNo As Byte, ByRef pBufSize As Integer, ByVal pBuf As Integer) As Integer
    Declare Function CDSetIIMData Lib "RCSDK.DLL" (ByVal hImgItem As Integer, ByVal RecordNo As Byte, ByVal DataSetNo As Byte, ByRef pBufSize As Integer, ByVal pBuf As Integer) As Integer
    Declare Function CDFlashIIMData Lib "RCSDK.DLL" (ByVal hImgItem As Integer) As Integer
    ''' <summary>
    ''' The valid thumbnail area comes back in a cdRect passed by reference.
    ''' </summary>
    Declare Function CDGetThumbnailValidArea Lib "RCSDK.DLL" (ByVal hImgItem As Integer, ByRef pFrame As CDTYPES.cdRect) As Integer
#End Region


End Module
End Namespace
