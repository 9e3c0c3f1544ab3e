/*
 * Declares the managed side of the native LibXIStream.dll: enums and sequential structs that
 * mirror its data, cdecl delegate types for its callbacks, and static extern entry points. Open
 * and Create functions return opaque IntPtr handles. The caller passes those handles into later
 * calls, and the class also declares Close or Destroy counterparts for them. Struct outputs and
 * string inputs travel as raw IntPtr, so the caller allocates, marshals and frees that memory. The
 * signatures chain together: a capture handle feeds an H.264 encoder, the encoder's callback and
 * extra data feed an MP4 muxer video stream, and AAC audio output feeds a muxer audio stream.
 */
using System;
using System.Text;
using System.Runtime.InteropServices;

namespace XICaptureCSharp
{
    /// <summary>
    /// Has no instance state: every member is a constant, a nested type or a static extern, so
    /// callers use it only through its static members.
    /// </summary>
    public class LibXIStream
    {
        // Constants
        public const int MAX_VIDEO_CAPTURE_NAME = 256;
        /// <summary>
        /// Both sizes count UTF-16 characters, not bytes, because the structs below pair
        /// CharSet.Unicode with ByValTStr. Each such field therefore takes 512 bytes inline, and
        /// the marshaler keeps one slot for the terminator, so at most 255 characters survive.
        /// </summary>
        public const int MAX_VIDEO_CAPTURE_DSHOW_ID = 256;

        /// <summary>
        /// These numbers are marshaled as plain ints and must match the native values, so existing
        /// members cannot be renumbered.
        /// </summary>
        public enum XI_ADAPTER_MODEL
        {
            XI_ADAPTER_UNKNOWN = 0,
            XI_ADAPTER_XI006AE = 1,
            XI_ADAPTER_XI100XE = 2,
            XI_ADAPTER_XI102XE = 3,
            XI_ADAPTER_XI200XE = 4,
            XI_ADAPTER_XI200XE_MINI = 5,
            XI_ADAPTER_XI204XE = 6,
            XI_ADAPTER_XI104AE = 7,
            XI_ADAPTER_XI102XE_HD = 8,
        };

        public enum XI_DEVICE_TYPE
        {
            XI_DEVICE_UNKNOWN = 0,
            XI_DEVICE_CVBS_CAPTURE = 1,
            XI_DEVICE_HDVIDEO_CAPTURE = 2,
        };

        /// <summary>
        /// Passed by value as a 4-byte int to the format, callback, renderer and encoder calls
        /// below.
        /// </summary>
        public enum XI_COLOR_FORMAT
        {
            XI_COLOR_UNKNOWN = 0,
            XI_COLOR_RGB24 = 1,
            XI_COLOR_RGB32 = 2,
            XI_COLOR_YUYV = 3,
            XI_COLOR_YVYU = 4,
            XI_COLOR_UYVY = 5,
            XI_COLOR_VYUY = 6,
            XI_COLOR_I420 = 7
        };

        // Return Code
        public enum XI_ERROR_CODE
        {
            /// <summary>
            /// Only success is named. The int results of the extern functions can be compared
            /// against (int)XI_NO_ERROR, and any other value is left uninterpreted here.
            /// </summary>
            XI_NO_ERROR = 0
        };

        /// <summary>
        /// Laid out in declaration order with both enums as 4-byte ints, so the native size is 4 +
        /// 4 + 512 + 512 = 1032 bytes. XIS_GetVideoCaptureInfo takes it through an IntPtr, so the
        /// caller allocates Marshal.SizeOf of this struct, makes the call and reads it back with
        /// Marshal.PtrToStructure.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        public struct VIDEO_CAPTURE_INFO
        {
            public XI_ADAPTER_MODEL adapterModel;
            public XI_DEVICE_TYPE deviceType;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = LibXIStream.MAX_VIDEO_CAPTURE_NAME)]
            public string szName;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = LibXIStream.MAX_VIDEO_CAPTURE_DSHOW_ID)]
            public string szDShowID;
        };

        // Extend Video Capture Info
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        public struct VIDEO_CAPTURE_INFO_EX
        {
            public XI_ADAPTER_MODEL adapterModel;
            public XI_DEVICE_TYPE deviceType;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = LibXIStream.MAX_VIDEO_CAPTURE_NAME)]
            public string szName;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = LibXIStream.MAX_VIDEO_CAPTURE_DSHOW_ID)]
            public string szDShowID;
            /// <summary>
            /// The first four fields repeat VIDEO_CAPTURE_INFO exactly, so the leading 1032 bytes
            /// line up. These nine 4-byte values add 36 bytes, for 1068 in total, and the buffer
            /// given to XIS_GetVideoCaptureInfoEx must cover that size.
            /// </summary>
            public int cxMin;
            public int cxMax;
            public int cxGranularity;
            public int cyMin;
            public int cyMax;
            public int cyGranularity;
            public int nFrameDurationMin;
            public int nFrameDurationMax;
            /// <summary>
            /// Held as uint, so a set top bit reads as a large positive value rather than a
            /// negative int.
            /// </summary>
            public uint dwColorFormatMasks;
        };

        /// <summary>
        /// Marked cdecl so the function pointer the marshaler builds for this delegate uses the
        /// same calling convention as the imports. The callback gets a pointer and a row stride but
        /// no byte length, so any bound on how far to read must come from the width, height and
        /// color format the caller chose.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate void LPFN_VIDEO_CAPTURE_CALLBACK(IntPtr pbyImage, int cbImageStride, IntPtr pvParam);

        /// <summary>
        /// Every import names the same DLL with cdecl. The runtime loads LibXIStream.dll on the
        /// first call to any of them, and a missing DLL surfaces as DllNotFoundException at that
        /// call.
        /// </summary>
        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_Initialize();

        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern void XIS_Uninitialize();

        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_RefreshDevices();

        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_GetVideoCaptureCount();

        /// <summary>
        /// The signature does not check the buffer behind pVideoCaptureInfo, so the caller must
        /// allocate it from Marshal.SizeOf(VIDEO_CAPTURE_INFO).
        /// </summary>
        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_GetVideoCaptureInfo(int iDevice, IntPtr pVideoCaptureInfo);
       
        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_GetVideoCaptureInfoEx(int iDevice, IntPtr pVideoCaptureInfoEx);

        /// <summary>
        /// The ID arrives as a raw pointer, so the caller marshals the string into unmanaged memory
        /// itself and frees it afterwards. The returned IntPtr is the hVideoCapture the calls below
        /// take.
        /// </summary>
        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr XIS_OpenVideoCapture(IntPtr szDShowID);

        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern void XIS_CloseVideoCapture(IntPtr hVideoCapture);

        /// <summary>
        /// hWndParent is a plain window handle, such as a WinForms Control.Handle, passed as
        /// IntPtr.
        /// </summary>
        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_ShowVideoCapturePropertyDialog(IntPtr hVideoCapture, IntPtr hWndParent);

        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr XIS_OpenVideoCapturePropertyHandle(IntPtr hVideoCapture);

        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern void XIP_ClosePropertyHandle(IntPtr hVideoProperty);

        /// <summary>
        /// Takes exactly the same arguments as XIS_SetVideoCaptureFormat, so a candidate format can
        /// be passed here first with identical values.
        /// </summary>
        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_TestVideoCaptureFormat(IntPtr hVideoCapture, LibXIStream.XI_COLOR_FORMAT colorFormat, int cx, int cy, int nFrameDuration);

        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_SetVideoCaptureFormat(IntPtr hVideoCapture, LibXIStream.XI_COLOR_FORMAT colorFormat, int cx, int cy, int nFrameDuration);

        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_StartVideoCapture(IntPtr hVideoCapture);

        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_StopVideoCapture(IntPtr hVideoCapture);

        /// <summary>
        /// Reports the state as an int rather than a marshaled bool.
        /// </summary>
        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_IsVideoCaptureStarted(IntPtr hVideoCapture);

        /// <summary>
        /// The marshaler turns the delegate into a native function pointer but does not keep the
        /// delegate alive. The caller must hold a reference, for example in a field, for as long as
        /// native code may call it, or the garbage collector can reclaim it. pvParam has the same
        /// IntPtr type as the callback's last parameter.
        /// </summary>
        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_SetVideoCaptureCallback(IntPtr hVideoCapture,[MarshalAs(UnmanagedType.FunctionPtr)]LibXIStream.LPFN_VIDEO_CAPTURE_CALLBACK lpfnVideoCaptureCallback, IntPtr pvParam);

        /// <summary>
        /// Differs from XIS_SetVideoCaptureCallback only by the added colorFormat argument.
        /// </summary>
        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_SetVideoCaptureCallbackEx(IntPtr hVideoCapture, LibXIStream.XI_COLOR_FORMAT colorFormat, [MarshalAs(UnmanagedType.FunctionPtr)]LibXIStream.LPFN_VIDEO_CAPTURE_CALLBACK lpfnVideoCaptureCallback, IntPtr pvParam);

        /// <summary>
        /// pGUID is passed by ref, so native code receives a pointer to a Guid the caller holds;
        /// XIS_GetMonitorGUIDFromWindow fills a Guid through the same kind of parameter.
        /// bUseOverlay and bWaitForVerticalBlank are ints, not bools, so no bool conversion takes
        /// place.
        /// </summary>
        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr XIS_CreateVideoRenderer(ref Guid pGUID, IntPtr hWnd, LibXIStream.XI_COLOR_FORMAT colorFormat, int nWidth, int nHeight, int bUseOverlay, int bWaitForVerticalBlank);

        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern void XIS_DestroyVideoRenderer(IntPtr hVideoRenderer);

        /// <summary>
        /// Takes every parameter of XIS_CreateVideoRenderer, preceded by the existing renderer
        /// handle.
        /// </summary>
        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_ResetVideoRenderer(IntPtr hVideoRenderer, ref Guid pGUID, IntPtr hWnd, LibXIStream.XI_COLOR_FORMAT colorFormat, int nWidth, int nHeight, int bUseOverlay, int bWaitForVerticalBlank);

        /// <summary>
        /// Four 4-byte ints in left, top, right, bottom order, 16 bytes in all, matching the Win32
        /// RECT layout.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public struct RECT
        {
            public int nLeft;
            public int nTop;
            public int nRight;
            public int nBottom;
        };

        /// <summary>
        /// The source is an IntPtr while the destination is ref RECT, so IntPtr.Zero can be given
        /// for the source but the destination must be a real RECT.
        /// </summary>
        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_SetVideoRendererPosition(IntPtr hVideoRenderer, IntPtr lprcSource, ref LibXIStream.RECT lprcDest);

        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_VideoRendererDrawImage(IntPtr hVideoRenderer, IntPtr pbImage, int cbStride, int bSrcTopDown);

        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_VideoRendererClearImage(IntPtr hVideoRenderer);

        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_VideoRendererBeginBatchDraw(IntPtr hVideoRenderer);

        /// <summary>
        /// Unlike XIS_VideoRendererDrawImage, this call carries the image's own cxSrc by cySrc size
        /// and stride plus an xDest, yDest offset.
        /// </summary>
        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_VideoRendererBatchDrawRect(IntPtr hVideoRenderer, IntPtr pbImage, int cxSrc, int cySrc, int cbSrcStride, int bSrcTopDown, int xDest, int yDest);

        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_VideoRendererEndBatchDraw(IntPtr hVideoRenderer, int bPresent);

        /// <summary>
        /// lprcRepaint is an IntPtr rather than ref RECT, so the caller either marshals a RECT into
        /// unmanaged memory or passes IntPtr.Zero.
        /// </summary>
        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_VideoRendererRepaintRect(IntPtr hVideoRenderer, IntPtr lprcRepaint);

        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_GetMonitorGUIDFromWindow(IntPtr hWnd, ref Guid pGuidMonitor);

        // Video Capture Snap Shot Support
        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_VideoCaptureCreateSnapShot(IntPtr hVideoCapture, IntPtr lpszFilePath, int nQuality);

        /// <summary>
        /// Both support checks take no handle, so they can be called before any capture is opened.
        /// </summary>
        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_IsSupportH264();

        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_IsSupportH264HD();

        // Compression Level
        public enum XI_COMPRESSION_LEVEL
        {
            /// <summary>
            /// The same enum is taken by both XIS_CreateH264Encoder and XIS_MP4MuxerAddVideoStream.
            /// </summary>
            XI_COMPRESSION_SUPER_LOW = 0,
            XI_COMPRESSION_LOW = 1,
            XI_COMPRESSION_MIDDLE = 2,
            XI_COMPRESSION_HIGH = 3,
        };

        // H.264 Encoder Interface
        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr XIS_CreateH264Encoder(LibXIStream.XI_COLOR_FORMAT colorFormat, int cx, int cy, int nFrameDuration, LibXIStream.XI_COMPRESSION_LEVEL level);

        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern void XIS_DestroyH264Encoder(IntPtr hH264Encoder);

        /// <summary>
        /// Links an open capture handle with an encoder handle returned by XIS_CreateH264Encoder.
        /// </summary>
        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_SetVideoCaptureEncoderOutput(IntPtr hVideoCapture, IntPtr hH264Encoder);

        /// <summary>
        /// The four data parameters match XIS_MP4MuxerPutFrame's pbFrame, cbFrame, pbFrameInfo and
        /// cbFrameInfo one for one, so a callback can forward them straight to a muxer stream
        /// handle.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate void LPFN_H264_ENCODER_CALLBACK(IntPtr pbFrame, int cbFrame, IntPtr pbFrameInfo, int cbFrameInfo, IntPtr pvParam);

        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_SetH264EncoderCallback(IntPtr hH264Encoder, [MarshalAs(UnmanagedType.FunctionPtr)]LibXIStream.LPFN_H264_ENCODER_CALLBACK lpfnH264EncoderCallback, IntPtr pvParam);

        /// <summary>
        /// Only a pointer comes back through ppvExtraData, which is the form
        /// XIS_MP4MuxerAddVideoStream's pvExtraData parameter takes.
        /// </summary>
        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_H264EncoderGetExtraData(IntPtr hH264Encoder, ref IntPtr ppvExtraData);

        // MP4 Muxer Interface
        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr XIS_CreateMP4Muxer(IntPtr lpszPath, int nTimeScale);

        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern void XIS_DestroyMP4Muxer(IntPtr hMP4Muxer);

        /// <summary>
        /// Returns a stream handle distinct from the muxer handle; XIS_MP4MuxerPutFrame takes that
        /// stream handle as hStream.
        /// </summary>
        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr XIS_MP4MuxerAddVideoStream(IntPtr hMP4Muxer, IntPtr pvExtraData, int cbExtraData, int cx, int cy, int nFrameDuration, LibXIStream.XI_COMPRESSION_LEVEL level, UInt64 dwAspectRatioX, UInt64 dwAspectRatioY);

        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_MP4MuxerPutFrame(IntPtr hStream, IntPtr pbFrame, int cbFrame, IntPtr pbFrameInfo, int cbFrameInfo);

        // Audio Capture API
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        public struct WAVEFORMATEX
        {
            /// <summary>
            /// Fields follow the Windows WAVEFORMATEX order. A pointer to this shape comes back
            /// from XIS_SetAudioAACDataOutput through ppwfx and can be read with
            /// Marshal.PtrToStructure or passed unchanged to XIS_MP4MuxerAddAudioStream.
            /// </summary>
            public UInt16 wFormatTag;
            public UInt16 nChannels;
            public UInt32 nSamplesPerSec;
            public UInt32 nAvgBytesPerSec;
            public UInt16 nBlockAlign;
            public UInt16 wBitsPerSample;
            public UInt16 cbSize;
        };

        /// <summary>
        /// Reuses MAX_VIDEO_CAPTURE_NAME, so the struct is 512 bytes of UTF-16 followed by a
        /// 16-byte Guid, 528 bytes in total. The Guid is the type XIS_OpenAudioCapture takes by
        /// ref.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        public struct AUDIO_CAPTURE_INFO
        {
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = MAX_VIDEO_CAPTURE_NAME)]
            public string szName;
            public Guid guid;
        };

        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_GetAudioCaptureInfo(int iDevice, IntPtr pAudioCaptureInfo);

        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr XIS_OpenAudioCapture(ref Guid guidDevice);

        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_SetAudioCaptureFormat(IntPtr hAudioCapture, int cSamplesPerSec, int cChannels, int cSamplesPerFrame, int cBufferedFrames);

        /// <summary>
        /// One delegate type serves both XIS_SetAudioCaptureCallback and XIS_SetAudioAACDataOutput,
        /// so the same method can be registered with either. Like the video delegates, it must stay
        /// referenced while registered.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate void LPFN_AUDIO_AACDATA_CALLBACK(IntPtr pbFrame, int cbFrame, IntPtr pvParam);

        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_SetAudioCaptureCallback(IntPtr hAudioCapture, [MarshalAs(UnmanagedType.FunctionPtr)]LibXIStream.LPFN_AUDIO_AACDATA_CALLBACK lpfnAudioCaptureCallback, IntPtr pvParam);


        /// <summary>
        /// Delivers the two channel values as plain ints along with the caller's pvParam.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate void LPFN_AUDIO_METER_CALLBACK(int nLeftValue, int nRightValue, IntPtr pvParam);

        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_SetAudioMeterCallbackEx(IntPtr hAudioCapture, [MarshalAs(UnmanagedType.FunctionPtr)]LibXIStream.LPFN_AUDIO_METER_CALLBACK lpfnAudioMeterCallback, IntPtr pvParam);

        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_SetAudioMonitor(IntPtr hAudioCapture, int bMonitor);

        /// <summary>
        /// ppwfx and pnSamplesPerFrame return values by ref. The caller initializes them, for
        /// example to IntPtr.Zero and 0, then passes the results to XIS_MP4MuxerAddAudioStream,
        /// whose pwfx and nSamplesPerFrame have the same types.
        /// </summary>
        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_SetAudioAACDataOutput(IntPtr hAudioCapture, [MarshalAs(UnmanagedType.FunctionPtr)]LibXIStream.LPFN_AUDIO_AACDATA_CALLBACK lpCallback, IntPtr pvParam, ref IntPtr ppwfx, ref int pnSamplesPerFrame);

        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_StartAudioCapture(IntPtr hAudioCapture);

        /// <summary>
        /// Takes the muxer handle from XIS_CreateMP4Muxer and returns an IntPtr like the stream
        /// handle from XIS_MP4MuxerAddVideoStream, the kind XIS_MP4MuxerPutFrame takes as hStream.
        /// </summary>
        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr XIS_MP4MuxerAddAudioStream(IntPtr hMP4Muxer, IntPtr pwfx, int nSamplesPerFrame);

        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_StopAudioCapture(IntPtr hAudioCapture);

        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern void XIS_CloseAudioCapture(IntPtr hAudioCapture);

        [DllImport("LibXIStream.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIS_GetAudioCaptureCount();
    };
}
