/*
 * Runs the capture library end to end once and prints each result: it lists video devices, opens
 * the first one, reads its properties, captures a few frames and takes a snapshot. It then records
 * H.264 video and AAC audio into an MP4 file, draws the last frame with a renderer, and tears
 * everything down. The native callbacks run while Main waits, and they share the static counters,
 * the last-frame buffer and the two muxer stream handles with it. Main must store each stream
 * handle before starting the source that feeds it, because the callbacks write into those streams.
 */
using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Threading;
using XICaptureCSharp;

namespace XICaptureExample
{
    /// <summary>
    /// Goes once through each purpose of the capture library and prints what it got at each step.
    /// </summary>
    class Program
    {
        /// <summary>
        /// One format serves the capture, the H.264 encoder and the renderer, so all three agree on
        /// the frame layout they exchange.
        /// </summary>
        const LibXIStream.XI_COLOR_FORMAT Format = LibXIStream.XI_COLOR_FORMAT.XI_COLOR_YUYV;
        const int Width = 640, Height = 480, FrameDuration = 333333; // 100-ns units: 30 fps

        // The native side keeps only raw function pointers, so these fields keep the delegates alive.
        static readonly LibXIStream.LPFN_VIDEO_CAPTURE_CALLBACK VideoCallback = OnVideoFrame;
        static readonly LibXIStream.LPFN_H264_ENCODER_CALLBACK EncoderCallback = OnEncodedFrame;
        static readonly LibXIStream.LPFN_AUDIO_METER_CALLBACK MeterCallback = OnAudioMeter;
        static readonly LibXIStream.LPFN_AUDIO_AACDATA_CALLBACK AacCallback = OnAacFrame;

        /// <summary>
        /// Guards lastFrame and lastStride together, so a reader always sees a buffer and a stride
        /// from the same frame.
        /// </summary>
        static readonly object FrameLock = new object();
        static byte[] lastFrame = new byte[0];
        /// <summary>
        /// The frame counters are raised with Interlocked on callback threads and polled by Main
        /// through WaitFor; the meter values are plain overwrites.
        /// </summary>
        static int lastStride, videoFrames, encodedFrames, aacFrames, meterLeft, meterRight;
        static IntPtr videoStream, audioStream;

        /// <summary>
        /// Copies stride times Height bytes, so padding in the stride is kept. For example, YUYV at
        /// 640 wide with a stride of 1280 gives 1280 * 480 = 614400 bytes. The buffer is
        /// reallocated only when that size changes.
        /// </summary>
        static void OnVideoFrame(IntPtr pbyImage, int cbImageStride, IntPtr pvParam)
        {
            lock (FrameLock)
            {
                if (lastFrame.Length != cbImageStride * Height)
                    lastFrame = new byte[cbImageStride * Height];
                Marshal.Copy(pbyImage, lastFrame, 0, lastFrame.Length);
                lastStride = cbImageStride;
            }
            // Incremented outside the lock, because WaitFor reads the count without taking
            // FrameLock.
            Interlocked.Increment(ref videoFrames);
        }

        /// <summary>
        /// Uses videoStream, which Main sets before it connects the encoder to the capture, so this
        /// never runs before the stream exists.
        /// </summary>
        static void OnEncodedFrame(IntPtr pbFrame, int cbFrame, IntPtr pbFrameInfo, int cbFrameInfo, IntPtr pvParam)
        {
            LibXIStream.XIS_MP4MuxerPutFrame(videoStream, pbFrame, cbFrame, pbFrameInfo, cbFrameInfo);
            Interlocked.Increment(ref encodedFrames);
        }

        /// <summary>
        /// Only the most recent pair is kept; Main prints it once after the recording wait.
        /// </summary>
        static void OnAudioMeter(int nLeftValue, int nRightValue, IntPtr pvParam)
        {
            meterLeft = nLeftValue;
            meterRight = nRightValue;
        }

        /// <summary>
        /// AAC frames carry no frame-info block, so a zero pointer and zero length go to the muxer.
        /// </summary>
        static void OnAacFrame(IntPtr pbFrame, int cbFrame, IntPtr pvParam)
        {
            LibXIStream.XIS_MP4MuxerPutFrame(audioStream, pbFrame, cbFrame, IntPtr.Zero, 0);
            Interlocked.Increment(ref aacFrames);
        }

        /// <summary>
        /// Polls up to 100 times at 50 ms, about 5 seconds in all. It returns quietly on timeout,
        /// so the following prints show whatever counts arrived.
        /// </summary>
        static void WaitFor(Func<bool> done)
        {
            for (int i = 0; i < 100 && !done(); i++)
                Thread.Sleep(50);
        }

        static int Main()
        {
            string folder = Path.Combine(Path.GetTempPath(), "XICaptureExample");
            Directory.CreateDirectory(folder);

            // Devices
            LibXIStream.XIS_Initialize();
            LibXIStream.XIS_RefreshDevices();
            int count = LibXIStream.XIS_GetVideoCaptureCount();
            Console.WriteLine("Video devices: " + count);
            if (count == 0)
                return 1;
            // Only device 0's DirectShow ID is kept, and that device is the one opened below.
            string dshowId = null;
            // One unmanaged buffer is reused for every device's info and freed after the loop.
            IntPtr pInfo = Marshal.AllocHGlobal(Marshal.SizeOf(typeof(LibXIStream.VIDEO_CAPTURE_INFO_EX)));
            for (int i = 0; i < count; i++)
            {
                LibXIStream.XIS_GetVideoCaptureInfoEx(i, pInfo);
                var info = (LibXIStream.VIDEO_CAPTURE_INFO_EX)Marshal.PtrToStructure(pInfo, typeof(LibXIStream.VIDEO_CAPTURE_INFO_EX));
                Console.WriteLine($"  [{i}] {info.szName} ({info.szDShowID}) {info.adapterModel} {info.deviceType}");
                Console.WriteLine($"      width {info.cxMin}..{info.cxMax} step {info.cxGranularity}, height {info.cyMin}..{info.cyMax} step {info.cyGranularity}, " +
                                  $"frame duration {info.nFrameDurationMin}..{info.nFrameDurationMax}, color formats 0x{info.dwColorFormatMasks:X}");
                if (i == 0)
                    dshowId = info.szDShowID;
            }
            Marshal.FreeHGlobal(pInfo);

            // The ID goes to the native side as UTF-16 in unmanaged memory, and that memory is
            // freed once the open call returns.
            IntPtr pId = Marshal.StringToHGlobalUni(dshowId);
            IntPtr capture = LibXIStream.XIS_OpenVideoCapture(pId);
            Marshal.FreeHGlobal(pId);
            Console.WriteLine("Open video capture: " + (capture != IntPtr.Zero ? "ok" : "failed"));
            if (capture == IntPtr.Zero)
                return 1;

            // Properties (through the capture handle; XIP_OpenPropertyHandle takes a DirectShow
            // capture filter instead)
            IntPtr property = LibXIStream.XIS_OpenVideoCapturePropertyHandle(capture);
            // Passed by ref; this starting value is what gets printed if the call leaves it
            // unchanged.
            var inputType = LibXIProperty.XIPHD_INPUT_TYPE.XIPHD_INPUT_DVI_HDMI;
            int result = LibXIProperty.XIPHD_GetInputType(property, ref inputType);
            IntPtr pSerial = Marshal.AllocHGlobal(64);
            // The string is read from the returned pointer before the 64-byte buffer is freed on
            // the next line; reversing the two would read freed memory.
            string serial = Marshal.PtrToStringAnsi(LibXIProperty.XIP_GetSerialNo(property, pSerial));
            Marshal.FreeHGlobal(pSerial);
            Console.WriteLine($"Device type {LibXIProperty.XIP_GetDeviceType(property)}, input type {inputType} (result {result}), serial {serial}");
            LibXIProperty.XIP_ClosePropertyHandle(property);

            // Capture
            Console.WriteLine($"Test format {Format} {Width}x{Height}: {LibXIStream.XIS_TestVideoCaptureFormat(capture, Format, Width, Height, FrameDuration)}");
            Console.WriteLine($"Set format: {LibXIStream.XIS_SetVideoCaptureFormat(capture, Format, Width, Height, FrameDuration)}");
            // The callback is registered before starting, so the first frames are counted too.
            Console.WriteLine($"Set callback: {LibXIStream.XIS_SetVideoCaptureCallback(capture, VideoCallback, IntPtr.Zero)}");
            Console.WriteLine($"Start: {LibXIStream.XIS_StartVideoCapture(capture)}, started {LibXIStream.XIS_IsVideoCaptureStarted(capture)}");
            WaitFor(() => videoFrames >= 5);
            // The lock makes the printed stride and length belong to the same frame.
            lock (FrameLock)
                Console.WriteLine($"Frames: {videoFrames}, stride {lastStride}, {lastFrame.Length} bytes");

            string snapshot = Path.Combine(folder, "snapshot.img");
            IntPtr pSnapshot = Marshal.StringToHGlobalUni(snapshot);
            result = LibXIStream.XIS_VideoCaptureCreateSnapShot(capture, pSnapshot, 90);
            Marshal.FreeHGlobal(pSnapshot);
            Console.WriteLine($"Snapshot: {result}, {snapshot} {(File.Exists(snapshot) ? new FileInfo(snapshot).Length : 0)} bytes");

            // Recording: H.264 encoder fed by the capture, MP4 muxer with video and AAC audio
            IntPtr encoder = LibXIStream.XIS_CreateH264Encoder(Format, Width, Height, FrameDuration, LibXIStream.XI_COMPRESSION_LEVEL.XI_COMPRESSION_MIDDLE);
            LibXIStream.XIS_SetH264EncoderCallback(encoder, EncoderCallback, IntPtr.Zero);
            IntPtr extraData = IntPtr.Zero;
            // The call returns the extra-data pointer by ref and its size as the result; both are
            // handed to the muxer's video stream.
            int cbExtraData = LibXIStream.XIS_H264EncoderGetExtraData(encoder, ref extraData);
            Console.WriteLine($"H.264 encoder: {(encoder != IntPtr.Zero ? "ok" : "failed")}, extra data {cbExtraData} bytes");

            string recording = Path.Combine(folder, "recording.mp4");
            IntPtr pRecording = Marshal.StringToHGlobalUni(recording);
            IntPtr muxer = LibXIStream.XIS_CreateMP4Muxer(pRecording, 10000000);
            Marshal.FreeHGlobal(pRecording);
            videoStream = LibXIStream.XIS_MP4MuxerAddVideoStream(muxer, extraData, cbExtraData, Width, Height, FrameDuration,
                                                                 LibXIStream.XI_COMPRESSION_LEVEL.XI_COMPRESSION_MIDDLE, 4, 3);
            Console.WriteLine($"MP4 muxer: {(muxer != IntPtr.Zero ? "ok" : "failed")}, video stream {(videoStream != IntPtr.Zero ? "ok" : "failed")}");

            Console.WriteLine("Audio devices: " + LibXIStream.XIS_GetAudioCaptureCount());
            IntPtr pAudioInfo = Marshal.AllocHGlobal(Marshal.SizeOf(typeof(LibXIStream.AUDIO_CAPTURE_INFO)));
            LibXIStream.XIS_GetAudioCaptureInfo(0, pAudioInfo);
            var audioInfo = (LibXIStream.AUDIO_CAPTURE_INFO)Marshal.PtrToStructure(pAudioInfo, typeof(LibXIStream.AUDIO_CAPTURE_INFO));
            Marshal.FreeHGlobal(pAudioInfo);
            Console.WriteLine($"  [0] {audioInfo.szName} {audioInfo.guid}");
            Guid audioGuid = audioInfo.guid;
            IntPtr audio = LibXIStream.XIS_OpenAudioCapture(ref audioGuid);
            Console.WriteLine($"Audio format: {LibXIStream.XIS_SetAudioCaptureFormat(audio, 48000, 2, 1024, 4)}");
            LibXIStream.XIS_SetAudioMeterCallbackEx(audio, MeterCallback, IntPtr.Zero);
            IntPtr pwfx = IntPtr.Zero;
            int samplesPerFrame = 0;
            // Fills pwfx and samplesPerFrame by ref. These describe the AAC stream and go straight
            // into XIS_MP4MuxerAddAudioStream below.
            result = LibXIStream.XIS_SetAudioAACDataOutput(audio, AacCallback, IntPtr.Zero, ref pwfx, ref samplesPerFrame);
            var wfx = (LibXIStream.WAVEFORMATEX)Marshal.PtrToStructure(pwfx, typeof(LibXIStream.WAVEFORMATEX));
            Console.WriteLine($"AAC output: {result}, tag 0x{wfx.wFormatTag:X}, {wfx.nChannels} channels, {wfx.nSamplesPerSec} Hz, {samplesPerFrame} samples per frame");
            audioStream = LibXIStream.XIS_MP4MuxerAddAudioStream(muxer, pwfx, samplesPerFrame);
            Console.WriteLine($"Start audio: {LibXIStream.XIS_StartAudioCapture(audio)}");
            // The encoder is connected last, once both muxer streams exist, so OnEncodedFrame and
            // OnAacFrame always have a stream to write to.
            Console.WriteLine($"Encoder output: {LibXIStream.XIS_SetVideoCaptureEncoderOutput(capture, encoder)}");
            WaitFor(() => encodedFrames >= 10 && aacFrames >= 5);
            Console.WriteLine($"Recorded {encodedFrames} video frames, {aacFrames} AAC frames; meter left {meterLeft} right {meterRight}");

            // Preview renderer (the stand-in has no window to draw in)
            Guid monitor = Guid.Empty;
            IntPtr renderer = LibXIStream.XIS_CreateVideoRenderer(ref monitor, IntPtr.Zero, Format, Width, Height, 0, 0);
            var dest = new LibXIStream.RECT { nLeft = 0, nTop = 0, nRight = Width, nBottom = Height };
            Console.WriteLine($"Renderer: {(renderer != IntPtr.Zero ? "ok" : "failed")}, position {LibXIStream.XIS_SetVideoRendererPosition(renderer, IntPtr.Zero, ref dest)}");
            // Capture is still running here, so the lock keeps OnVideoFrame from replacing
            // lastFrame while it is copied to unmanaged memory.
            lock (FrameLock)
            {
                IntPtr pImage = Marshal.AllocHGlobal(lastFrame.Length);
                Marshal.Copy(lastFrame, 0, pImage, lastFrame.Length);
                Console.WriteLine($"Draw: {LibXIStream.XIS_VideoRendererDrawImage(renderer, pImage, lastStride, 1)}");
                Marshal.FreeHGlobal(pImage);
            }
            LibXIStream.XIS_DestroyVideoRenderer(renderer);

            // Stop, close
            Console.WriteLine($"Stop video: {LibXIStream.XIS_StopVideoCapture(capture)}, stop audio: {LibXIStream.XIS_StopAudioCapture(audio)}");
            LibXIStream.XIS_DestroyMP4Muxer(muxer);
            LibXIStream.XIS_DestroyH264Encoder(encoder);
            // The file size is read after the muxer is destroyed.
            Console.WriteLine($"Recording: {recording} {new FileInfo(recording).Length} bytes");
            LibXIStream.XIS_CloseAudioCapture(audio);
            LibXIStream.XIS_CloseVideoCapture(capture);
            // Uninitialize comes after every handle is closed.
            LibXIStream.XIS_Uninitialize();
            Console.WriteLine("Done");
            return 0;
        }
    }
}
