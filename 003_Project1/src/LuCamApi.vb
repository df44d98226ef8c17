' Connects the program to the native camera library lucamapi.dll and to the GDI call
' SetDIBitsToDevice. It declares the structures those calls exchange and a set of public Integer
' codes for properties, pixel formats, stream control and window styles. The codes are ordinary
' fields, not constants, so each one reads 0 until LucamSetupVariables has run. Callers must run
' it first: before that, LUCAM_PROP_EXPOSURE would select property 0, the same as
' LUCAM_PROP_BRIGHTNESS. The structures reach native code by reference, so their field order and
' sizes are the binary layout the library reads. Buffers cross over either as a whole array passed
' ByVal or as the first element of an array passed ByRef, which the native side takes as the start
' of the buffer.
Option Strict Off
Option Explicit On
Module LuCamApi
	
	''' <summary>
	''' Six 4-byte Integers make each entry 24 bytes, and LucamEnumCameras fills entries of this
	''' layout, so adding or reordering fields would shift every entry after the first.
	''' </summary>
	Structure LUCAM_VERSION
		Dim firmware As Integer
		Dim fpga As Integer
		Dim api As Integer
		Dim driver As Integer
		Dim serialnumber As Integer
		Dim reserved As Integer
	End Structure
	
	
	''' <summary>
	''' Five Integers followed by four Shorts make 28 bytes with no gaps. The last four fields must
	''' stay Short: widening them would grow this structure and move every later field of
	''' LUCAM_SNAPSHOT, which embeds it.
	''' </summary>
	Structure LUCAM_FRAME_FORMAT
		Dim xOffset As Integer
		Dim yOffset As Integer
		Dim width As Integer
		Dim height As Integer
		Dim pixelFormat As Integer
		Dim subSampleX As Short
		Dim flagsX As Short
		Dim subSampleY As Short
		Dim flagsY As Short
	End Structure
	
	Structure LUCAM_CONVERSION
		Dim DemosaicMethod As Integer
		Dim CorrectionMatrix As Integer
	End Structure
	
	' LUCAM_SNAPSHOT define a set of camera settings to be used with synchronous snapshots
	Structure LUCAM_SNAPSHOT
		Dim exposure As Single ' Exposure value, in milliseconds
		Dim gain As Single ' Global digital gain, x1 at default value
		Dim gainRed As Single ' White balance digital gain, for the red channel
		Dim gainBlue As Single ' White balance digital gain, for the blue channel
		Dim gainGrn1 As Single ' Green channel digital gain (For Color cameras)
		Dim gainGrn2 As Single ' Second green channel digital gain (For Color cameras)
		Dim strobeFlags As Integer ' Use strobe upon snapshot
		Dim strobeDelay As Single ' Strobe firing delay from frame start, in milliseconds
		Dim useHwTrigger As Integer ' Use hardware trigger
		Dim timeout As Single ' Snapshot timeout, in milliseconds
		''' <summary>
		''' Embedded by value rather than as a pointer, so its 28 bytes sit inline between timeout
		''' and shutterType in the block handed to LucamTakeSnapshot.
		''' </summary>
		Dim format As LUCAM_FRAME_FORMAT ' Optional Region of Interest and subsampling definition
		Dim shutterType As Integer ' Shutter type (Global or Rolling)
		Dim exposureDelay As Single ' Exposure delay from frame start, in milliseconds
		''' <summary>
		''' The reserved fields still count toward the structure's size, so they stay in place even
		''' when nothing sets them.
		''' </summary>
		Dim ulReserved1 As Integer ' Internal use only
		Dim ulReserved2 As Integer ' Internal use only
		Dim flReserved1 As Single ' Internal use only
		Dim flReserved2 As Single ' Internal use only
	End Structure
	
	''' <summary>
	''' The standard Win32 bitmap header is 40 bytes, from nine 4-byte fields and two 2-byte fields,
	''' so biSize is normally set to 40 before the header goes to SetDIBitsToDevice.
	''' </summary>
	Structure BITMAPINFOHEADER
		Dim biSize As Integer
		Dim biWidth As Integer
		''' <summary>
		''' Under the DIB standard, a positive biHeight means rows are stored bottom-up and a
		''' negative one means top-down.
		''' </summary>
		Dim biHeight As Integer
		Dim biPlanes As Short
		Dim biBitCount As Short
		Dim biCompression As Integer
		Dim biSizeImage As Integer
		Dim biXPelsPerMeter As Integer
		Dim biYPelsPerMeter As Integer
		Dim biClrUsed As Integer
		Dim biClrImportant As Integer
	End Structure
	
	Declare Function LucamNumCameras Lib "lucamapi.dll" () As Integer
	''' <summary>
	''' pVersionsArray is declared ByRef to a single structure, so callers pass the first element of
	''' a LUCAM_VERSION array, and arrayCount should match that array's length.
	''' </summary>
	Declare Function LucamEnumCameras Lib "lucamapi.dll" (ByRef pVersionsArray As LUCAM_VERSION, ByVal arrayCount As Integer) As Integer
	Declare Function LucamCameraOpen Lib "lucamapi.dll" (ByVal Index As Integer) As Integer
	Declare Function LucamCameraClose Lib "lucamapi.dll" (ByVal hCamera As Integer) As Integer
	Declare Function LucamCameraReset Lib "lucamapi.dll" (ByVal hCamera As Integer) As Integer
	
	''' <summary>
	''' The getter takes value and flags ByRef because the library writes them back, while the
	''' setter takes the same pair ByVal.
	''' </summary>
	Declare Function LucamGetProperty Lib "lucamapi.dll" (ByVal hCamera As Integer, ByVal property_Renamed As Integer, ByRef pValue As Single, ByRef pFlags As Integer) As Integer
	Declare Function LucamSetProperty Lib "lucamapi.dll" (ByVal hCamera As Integer, ByVal property_Renamed As Integer, ByVal pValue As Single, ByVal pFlags As Integer) As Integer
	''' <summary>
	''' GetFormat fills both the format structure and the frame rate. SetFormat still passes the
	''' structure by reference but takes the rate by value.
	''' </summary>
	Declare Function LucamGetFormat Lib "lucamapi.dll" (ByVal hCamera As Integer, ByRef format_Renamed As LUCAM_FRAME_FORMAT, ByRef FrameRate As Single) As Integer
	Declare Function LucamSetFormat Lib "lucamapi.dll" (ByVal hCamera As Integer, ByRef format_Renamed As LUCAM_FRAME_FORMAT, ByVal FrameRate As Single) As Integer
	Declare Function LucamDisplayPropertyPage Lib "lucamapi.dll" (ByVal hCamera As Integer, ByVal parentWnd As Integer) As Integer
	Declare Function LucamDisplayVideoFormatPage Lib "lucamapi.dll" (ByVal hCamera As Integer, ByVal parentWnd As Integer) As Integer
	''' <summary>
	''' controlType takes one of STOP_STREAMING (0), START_STREAMING (1), START_DISPLAY (2) or
	''' PAUSE_STREAM (3), all assigned in LucamSetupVariables.
	''' </summary>
	Declare Function LucamStreamVideoControl Lib "lucamapi.dll" (ByVal hCamera As Integer, ByVal controlType As Integer, ByVal hwnd As Integer) As Integer
	
	''' <summary>
	''' Public fields rather than Const: each starts at 0, gets its value only from
	''' LucamSetupVariables, and can be reassigned by any code afterwards.
	''' </summary>
	Public LUCAM_PF_8 As Integer
	Public LUCAM_PF_16 As Integer
	Public LUCAM_PF_24 As Integer
	Public LUCAM_PF_YUV422 As Integer
	Public LUCAM_PF_COUNT As Integer
	Public LUCAM_PF_FILTER As Integer
	Public LUCAM_PF_32 As Integer
	Public LUCAM_PF_48 As Integer
	
	Public LUCAM_PROP_BRIGHTNESS As Integer
	Public LUCAM_PROP_CONTRAST As Integer
	Public LUCAM_PROP_HUE As Integer
	Public LUCAM_PROP_SATURATION As Integer
	Public LUCAM_PROP_SHARPNESS As Integer
	Public LUCAM_PROP_GAMMA As Integer
	Public LUCAM_PROP_PAN As Integer
	Public LUCAM_PROP_TILT As Integer
	Public LUCAM_PROP_ROLL As Integer
	Public LUCAM_PROP_ZOOM As Integer
	Public LUCAM_PROP_EXPOSURE As Integer
	Public LUCAM_PROP_IRIS As Integer
	Public LUCAM_PROP_FOCUS As Integer
	Public LUCAM_PROP_WHITEBAL_U As Integer
	Public LUCAM_PROP_WHITEBAL_V As Integer
	Public LUCAM_PROP_GAIN As Integer
	Public LUCAM_PROP_GAIN_RED As Integer
	Public LUCAM_PROP_GAIN_BLUE As Integer
	Public LUCAM_PROP_GAIN_GREEN1 As Integer
	Public LUCAM_PROP_GAIN_GREEN2 As Integer
	Public LUCAM_PROP_GAIN_MAGENTA As Integer
	Public LUCAM_PROP_GAIN_CYAN As Integer
	Public LUCAM_PROP_GAIN_YELLOW1 As Integer
	Public LUCAM_PROP_GAIN_YELLOW2 As Integer
	Public LUCAM_PROP_STILL_DYN_RANGE As Integer
	Public LUCAM_PROP_DEMOSAICING_METHOD As Integer
	Public LUCAM_PROP_CORRECTION_MATRIX As Integer
	Public LUCAM_PROP_FLIPPING As Integer
	Public LUCAM_PROP_COLOR_FORMAT As Integer
	Public LUCAM_PROP_STILL_KNEE1_EXPOSURE As Integer
	Public LUCAM_PROP_STILL_KNEE2_EXPOSURE As Integer
	Public LUCAM_PROP_STILL_KNEE3_EXPOSURE As Integer
	Public LUCAM_PROP_VIDEO_KNEE As Integer
	Public LUCAM_PROP_THRESHOLD As Integer
	Public LUCAM_PROP_AUTO_EXP_TARGET As Integer
	Public LUCAM_PROP_FLAG_AUTO As Integer
	
	Public LUCAM_CF_MONO As Integer
	Public LUCAM_CF_BAYER_RGGB As Integer
	Public LUCAM_CF_BAYER_GRBG As Integer
	Public LUCAM_CF_BAYER_GBRG As Integer
	Public LUCAM_CF_BAYER_BGGR As Integer
	Public LUCAM_CF_BAYER_CYYM As Integer
	Public LUCAM_CF_BAYER_YCMY As Integer
	Public LUCAM_CF_BAYER_YMCY As Integer
	Public LUCAM_CF_BAYER_MYYC As Integer
	Public LUCAM_PROP_FLIPPING_NONE As Integer
	Public LUCAM_PROP_FLIPPING_X As Integer
	Public LUCAM_PROP_FLIPPING_Y As Integer
	Public LUCAM_PROP_FLIPPING_XY As Integer
	Public STOP_STREAMING As Integer
	Public START_STREAMING As Integer
	Public START_DISPLAY As Integer
	Public PAUSE_STREAM As Integer
	Public LUCAM_DM_NONE As Integer
	Public LUCAM_DM_FAST As Integer
	Public LUCAM_DM_HIGH_QUALITY As Integer
	Public LUCAM_DM_HIGHER_QUALITY As Integer
	Public LUCAM_CM_NONE As Integer
	Public LUCAM_CM_FLUORESCENT As Integer
	Public LUCAM_CM_DAYLIGHT As Integer
	Public LUCAM_CM_INCANDESCENT As Integer
	Public LUCAM_CM_XENON_FLASH As Integer
	Public LUCAM_CM_HALOGEN As Integer
	Public LUCAM_CM_CUSTOM As Integer
	
	Public LUCAM_SHUTTER_TYPE_GLOBAL As Integer
	Public LUCAM_SHUTTER_TYPE_ROLLING As Integer
	
	Public LUCAM_EXTERN_INTERFACE_USB1 As Integer
	Public LUCAM_EXTERN_INTERFACE_USB2 As Integer
	
	''' <summary>
	''' Window style bits for the dwStyle argument of LucamCreateDisplayWindow, combined with Or.
	''' </summary>
	Public WS_OVERLAPPED As Integer
	Public WS_POPUP As Integer
	Public WS_CHILD As Integer
	Public WS_MINIMIZE As Integer
	Public WS_VISIBLE As Integer
	Public WS_DISABLED As Integer
	Public WS_CLIPSIBLINGS As Integer
	Public WS_CLIPCHILDREN As Integer
	Public WS_MAXIMIZE As Integer
	Public WS_CAPTION As Integer
	Public WS_BORDER As Integer
	Public WS_DLGFRAME As Integer
	Public WS_VSCROLL As Integer
	Public WS_HSCROLL As Integer
	Public WS_SYSMENU As Integer
	Public WS_THICKFRAME As Integer
	Public WS_GROUP As Integer
	Public WS_TABSTOP As Integer
	Public WS_MINIMIZEBOX As Integer
	Public WS_MAXIMIZEBOX As Integer
	
	
	''' <summary>
	''' Assigns a fixed value to every code field above. It must run before any of them is used, and
	''' running it again just writes the same values.
	''' </summary>
	Public Sub LucamSetupVariables()
		
		'Pixel Formats
		LUCAM_PF_8 = 0
		LUCAM_PF_16 = 1
		LUCAM_PF_24 = 2
		LUCAM_PF_YUV422 = 3
		LUCAM_PF_COUNT = 4
		LUCAM_PF_FILTER = 5
		LUCAM_PF_32 = 6
		LUCAM_PF_48 = 7
		'Properties
		LUCAM_PROP_BRIGHTNESS = 0
		LUCAM_PROP_CONTRAST = 1
		LUCAM_PROP_HUE = 2
		LUCAM_PROP_SATURATION = 3
		LUCAM_PROP_SHARPNESS = 4
		LUCAM_PROP_GAMMA = 5
		LUCAM_PROP_PAN = 16
		LUCAM_PROP_TILT = 17
		LUCAM_PROP_ROLL = 18
		LUCAM_PROP_ZOOM = 19
		LUCAM_PROP_EXPOSURE = 20
		LUCAM_PROP_IRIS = 21
		LUCAM_PROP_FOCUS = 22
		LUCAM_PROP_WHITEBAL_U = 32
		LUCAM_PROP_WHITEBAL_V = 33
		LUCAM_PROP_GAIN = 40
		LUCAM_PROP_GAIN_RED = 41
		LUCAM_PROP_GAIN_BLUE = 42
		LUCAM_PROP_GAIN_GREEN1 = 43
		LUCAM_PROP_GAIN_GREEN2 = 44
		' The magenta, cyan and two yellow gains reuse numbers 41 to 44 of the red, blue and two
		' green gains, so a property number alone cannot tell the two sets apart.
		LUCAM_PROP_GAIN_MAGENTA = 41
		LUCAM_PROP_GAIN_CYAN = 42
		LUCAM_PROP_GAIN_YELLOW1 = 43
		LUCAM_PROP_GAIN_YELLOW2 = 44
		LUCAM_PROP_STILL_DYN_RANGE = 62
		LUCAM_PROP_DEMOSAICING_METHOD = 64
		LUCAM_PROP_CORRECTION_MATRIX = 65
		LUCAM_PROP_FLIPPING = 66
		LUCAM_PROP_COLOR_FORMAT = 80
		LUCAM_PROP_STILL_KNEE1_EXPOSURE = 96
		LUCAM_PROP_STILL_KNEE2_EXPOSURE = 97
		LUCAM_PROP_STILL_KNEE3_EXPOSURE = 98
		LUCAM_PROP_VIDEO_KNEE = 99
		LUCAM_PROP_THRESHOLD = 101
		LUCAM_PROP_AUTO_EXP_TARGET = 103
		' 0x40000000 is bit 30 alone, so it can be joined to other flag bits with Or and tested
		' with And without disturbing them.
		LUCAM_PROP_FLAG_AUTO = 1073741824 '0x40000000
		
		'Color Formats
		LUCAM_CF_MONO = 0
		LUCAM_CF_BAYER_RGGB = 8 ' Also known as R-G line sequence, first pixel of first line is red
		LUCAM_CF_BAYER_GRBG = 9 ' Also known as Gr-B line sequence, first pixel of first line is green
		LUCAM_CF_BAYER_GBRG = 10 ' Also known as Gb-R line sequence, first pixel of first line is green
		LUCAM_CF_BAYER_BGGR = 11 ' Also known as B-G line sequence, first pixel of first line is blue
		LUCAM_CF_BAYER_CYYM = 16 ' For specialized XYZ cameras
		LUCAM_CF_BAYER_YCMY = 17 ' For specialized XYZ cameras
		LUCAM_CF_BAYER_YMCY = 18 ' For specialized XYZ cameras
		LUCAM_CF_BAYER_MYYC = 19 ' For specialized XYZ cameras
		'Image Flipping
		LUCAM_PROP_FLIPPING_NONE = 0
		LUCAM_PROP_FLIPPING_X = 1
		LUCAM_PROP_FLIPPING_Y = 2
		LUCAM_PROP_FLIPPING_XY = 3
		
		'LucamStreamVideoControl
		STOP_STREAMING = 0
		' These four values are the controlType codes for LucamStreamVideoControl.
		START_STREAMING = 1
		START_DISPLAY = 2
		PAUSE_STREAM = 3
		
		'Demosaicing patterns
		LUCAM_DM_NONE = 0
		LUCAM_DM_FAST = 1
		LUCAM_DM_HIGH_QUALITY = 2
		LUCAM_DM_HIGHER_QUALITY = 3
		
		'Correction Matrices
		LUCAM_CM_NONE = 0
		' The correction matrices run from 0 to 5 and then jump to 15 for the custom matrix.
		LUCAM_CM_FLUORESCENT = 1
		LUCAM_CM_DAYLIGHT = 2
		LUCAM_CM_INCANDESCENT = 3
		LUCAM_CM_XENON_FLASH = 4
		LUCAM_CM_HALOGEN = 5
		LUCAM_CM_CUSTOM = 15
		
		'LucamTakeSnapshot
		LUCAM_SHUTTER_TYPE_GLOBAL = 0
		LUCAM_SHUTTER_TYPE_ROLLING = 1
		
		
		'LucamCameraExternInterfaceSignal
		LUCAM_EXTERN_INTERFACE_USB1 = 1
		LUCAM_EXTERN_INTERFACE_USB2 = 2
		
		'Window styles for LucamCreateDisplayWindow
		WS_OVERLAPPED = 0 '0x00000000
		' 0x80000000 does not fit in a positive Integer, so it is written as its two's-complement
		' value -2147483648, which has the same bit pattern.
		WS_POPUP = -2147483648 '0x80000000
		WS_CHILD = 1073741824 '0x40000000
		WS_MINIMIZE = 536870912 '0x20000000
		WS_VISIBLE = 268435456 '0x10000000
		WS_DISABLED = 134217728 '0x08000000
		WS_CLIPSIBLINGS = 67108864 '0x04000000
		WS_CLIPCHILDREN = 33554432 '0x02000000
		WS_MAXIMIZE = 16777216 '0x01000000
		' 12582912 is 0x00C00000, which equals WS_BORDER (8388608) plus WS_DLGFRAME (4194304), so
		' a caption style includes both bits.
		WS_CAPTION = 12582912 '0x00C00000
		WS_BORDER = 8388608 '0x00800000
		WS_DLGFRAME = 4194304 '0x00400000
		WS_VSCROLL = 2097152 '0x00200000
		WS_HSCROLL = 1048576 '0x00100000
		WS_SYSMENU = 524288 '0x00080000
		WS_THICKFRAME = 262144 '0x00040000
		WS_GROUP = 131072 '0x00020000
		WS_TABSTOP = 65536 '0x00010000
		' WS_MINIMIZEBOX and WS_MAXIMIZEBOX share values with WS_GROUP and WS_TABSTOP, as in the
		' Win32 headers, so the meaning of those bits depends on the kind of window they are
		' applied to.
		WS_MINIMIZEBOX = 131072 '0x00020000
		WS_MAXIMIZEBOX = 65536 '0x00010000
		
	End Sub
	
	
	'LucamCreateDisplayWindow
	Declare Function LucamCreateDisplayWindow Lib "lucamapi.dll" (ByVal hCamera As Integer, ByRef lpTitle As String, ByVal dwStyle As Integer, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal parent As Integer, ByVal childId As Integer) As Integer
	Declare Function LucamDestroyDisplayWindow Lib "lucamapi.dll" (ByVal hCamera As Integer) As Integer
	
	''' <summary>
	''' The ByRef bytes in GpioRead are written back by the library. The write and select calls take
	''' their single byte by value.
	''' </summary>
	Declare Function LucamGpioRead Lib "lucamapi.dll" (ByVal hCamera As Integer, ByRef pGpoValues As Byte, ByRef pGpiValues As Byte) As Integer
	Declare Function LucamGpioWrite Lib "lucamapi.dll" (ByVal hCamera As Integer, ByVal pGpoValues As Byte) As Integer
	Declare Function LucamGpoSelect Lib "lucamapi.dll" (ByVal hCamera As Integer, ByVal gpoEnable As Byte) As Integer
	''' <summary>
	''' pData is ByRef to one Byte, so callers pass the first element of a byte array. The native
	''' side writes past it into the rest of the array, so the array must be large enough for the
	''' requested frames.
	''' </summary>
	Declare Function LucamTakeVideo Lib "lucamapi.dll" (ByVal hCamera As Integer, ByVal numFrames As Integer, ByRef pData As Byte) As Integer
	'LucamSaveImage
	Declare Function LucamSaveImage Lib "lucamapi.dll" (ByVal width As Integer, ByVal height As Integer, ByVal pixelFormat As Integer, ByRef pData As Byte, ByRef pFilename As String) As Integer
	
	
	'LucamConvertFrameToRgb24
	Declare Function LucamConvertFrameToRgb24 Lib "lucamapi.dll" (ByVal hCamera As Integer, ByVal pDest() As Byte, ByVal pSrc() As Byte, ByVal width As Integer, ByVal height As Integer, ByVal pixelFormat As Integer, ByRef pParams As LUCAM_CONVERSION) As Integer
	
	
	''' <summary>
	''' Unlike the RGB24 conversion, which takes whole arrays ByVal, these take ByRef to one
	''' element, so callers pass the first element of each buffer. The 16-bit variant works on Short
	''' buffers.
	''' </summary>
	Declare Function LucamConvertFrameToGreyscale8 Lib "lucamapi.dll" (ByVal hCamera As Integer, ByRef pDest As Byte, ByRef pSrc As Byte, ByVal width As Integer, ByVal height As Integer, ByVal pixelFormat As Integer, ByRef pParams As LUCAM_CONVERSION) As Integer
	Declare Function LucamConvertFrameToGreyscale16 Lib "lucamapi.dll" (ByVal hCamera As Integer, ByRef pDest As Short, ByRef pSrc As Short, ByVal width As Integer, ByVal height As Integer, ByVal pixelFormat As Integer, ByRef pParams As LUCAM_CONVERSION) As Integer
	''' <summary>
	''' pData must have room for one frame in the size and pixel format given by
	''' Snapshot.format.
	''' </summary>
	Declare Function LucamTakeSnapshot Lib "lucamapi.dll" (ByVal hCamera As Integer, ByRef Snapshot As LUCAM_SNAPSHOT, ByRef pData As Byte) As Integer
	
	''' <summary>
	''' The delegate instance passed here must stay referenced from managed code for as long as the
	''' callback is registered. Otherwise the garbage collector may reclaim it while native code
	''' still calls it.
	''' </summary>
	Declare Function LucamAddRgbPreviewCallback Lib "lucamapi.dll" (ByVal hCamera As Integer, ByVal RgbVideoFilter As CallbackDelegate, ByVal pContext As Integer, ByVal rgbPixelFormat As Integer) As Integer
	Declare Function LucamRemoveRgbPreviewCallback Lib "lucamapi.dll" (ByVal hCamera As Integer, ByVal CallbackID As Integer) As Integer
	'Synchronous Snapshot Functions
	Declare Function LucamEnableSynchronousSnapshots Lib "lucamapi.dll" (ByVal numberOfCameras As Integer, ByVal phCameras() As Integer, ByVal ppSettings() As IntPtr) As Integer
	''' <summary>
	''' Each IntPtr in ppBuffers, like those in ppSettings when enabling, must point at unmanaged
	''' memory, because a managed structure or array cannot be placed in an IntPtr array directly.
	''' Settings are copied out first, for example with Marshal.StructureToPtr, and that memory must
	''' stay allocated while the library uses it.
	''' </summary>
	Declare Function LucamTakeSynchronousSnapshots Lib "lucamapi.dll" (ByVal syncSnapsHandle As Integer, ByVal ppBuffers() As IntPtr) As Integer
	Declare Function LucamDisableSynchronousSnapshots Lib "lucamapi.dll" (ByVal syncSnapsHandle As Integer) As Integer
	
	''' <summary>
	''' target is a Byte, so the requested level is limited to 0 through 255. The region is given as
	''' a start corner plus width and height.
	''' </summary>
	Declare Function LucamOneShotAutoExposure Lib "lucamapi.dll" (ByVal hCamera As Integer, ByVal target As Byte, ByVal startX As Integer, ByVal startY As Integer, ByVal width As Integer, ByVal height As Integer) As Integer
	Declare Function LucamOneShotAutoWhiteBalance Lib "lucamapi.dll" (ByVal hCamera As Integer, ByVal startX As Integer, ByVal startY As Integer, ByVal width As Integer, ByVal height As Integer) As Integer
	''' <summary>
	''' The Ex variants add two Single arguments ahead of the region; otherwise their argument lists
	''' match the plain versions.
	''' </summary>
	Declare Function LucamOneShotAutoWhiteBalanceEx Lib "lucamapi.dll" (ByVal hCamera As Integer, ByVal redOverGreen As Single, ByVal blueOverGreen As Single, ByVal startX As Integer, ByVal startY As Integer, ByVal width As Integer, ByVal height As Integer) As Integer
	Declare Function LucamDigitalWhiteBalance Lib "lucamapi.dll" (ByVal hCamera As Integer, ByVal startX As Integer, ByVal startY As Integer, ByVal width As Integer, ByVal height As Integer) As Integer
	Declare Function LucamDigitalWhiteBalanceEx Lib "lucamapi.dll" (ByVal hCamera As Integer, ByVal redOverGreen As Single, ByVal blueOverGreen As Single, ByVal startX As Integer, ByVal startY As Integer, ByVal width As Integer, ByVal height As Integer) As Integer
	Declare Function LucamGetLastError Lib "lucamapi.dll" () As Integer
	
	''' <summary>
	''' Bits takes the pixel buffer, which must hold NumScans rows. Each row is
	''' padded to a multiple of 4 bytes, so 641 pixels at 24 bits per pixel need 1923 bytes, padded
	''' to 1924.
	''' </summary>
	Declare Function SetDIBitsToDevice Lib "gdi32" (ByVal hDC As Integer, ByVal x As Integer, ByVal y As Integer, ByVal dx As Integer, ByVal dy As Integer, ByVal SrcX As Integer, ByVal SrcY As Integer, ByVal Scan As Integer, ByVal NumScans As Integer, ByVal Bits() As Byte, ByRef BitsInfo As BITMAPINFOHEADER, ByVal wUsage As Integer) As Integer
End Module
