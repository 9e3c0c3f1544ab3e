/*
 * xUnit tests that call the P/Invoke declarations and check the native results, file contents and
 * callback arguments. xUnit creates a new instance for each test, so every test gets its own
 * XIS_Initialize in the constructor and its own XIS_Uninitialize and temp-file cleanup in Dispose.
 * Shared helpers read device 0's info, open it, and start an RGB24 capture that blocks until a set
 * number of frames have arrived. Delegates handed to native code are kept reachable with a field
 * or GC.KeepAlive until the matching stop or destroy call.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using System.Threading;
using Xunit;
using S = XICaptureCSharp.LibXIStream;
using P = XICaptureCSharp.LibXIProperty;

namespace XICaptureCSharp.Tests
{
    // Through the declarations to the native stand-in (stubs/LibXIStream) that the build puts beside
    // the tests. Callbacks only record what they get: an exception there would end the process.
    public class CaptureTests : IDisposable
    {
        const S.XI_COLOR_FORMAT Rgb24 = S.XI_COLOR_FORMAT.XI_COLOR_RGB24;
        /// <summary>
        /// RGB24 at 160 wide gives a stride of 160 * 3 = 480 bytes and a frame of 480 * 120 = 57600
        /// bytes, the values the tests expect.
        /// </summary>
        const int Width = 160, Height = 120, Duration = 333333;
        static readonly TimeSpan Timeout = TimeSpan.FromSeconds(10);
        /// <summary>
        /// Paths from TempFile, deleted in Dispose.
        /// </summary>
        readonly List<string> files = new List<string>();
        S.LPFN_VIDEO_CAPTURE_CALLBACK counting; // registered while capturing, so kept in a field

        public CaptureTests() => Assert.Equal(0, S.XIS_Initialize());

        public void Dispose() { S.XIS_Uninitialize(); files.ForEach(File.Delete); }

        /// <summary>
        /// Always reads device 0 and fails the test if the info call returns nonzero.
        /// </summary>
        static S.VIDEO_CAPTURE_INFO_EX Info()
        {
            IntPtr p = Marshal.AllocHGlobal(Marshal.SizeOf(typeof(S.VIDEO_CAPTURE_INFO_EX)));
            Assert.Equal(0, S.XIS_GetVideoCaptureInfoEx(0, p));
            var info = (S.VIDEO_CAPTURE_INFO_EX)Marshal.PtrToStructure(p, typeof(S.VIDEO_CAPTURE_INFO_EX));
            Marshal.FreeHGlobal(p);
            return info;
        }

        static IntPtr Open()
        {
            IntPtr id = Marshal.StringToHGlobalUni(Info().szDShowID);
            IntPtr capture = S.XIS_OpenVideoCapture(id);
            Marshal.FreeHGlobal(id);
            Assert.NotEqual(IntPtr.Zero, capture);
            return capture;
        }

        static void Copy(IntPtr p, int cb, Stream to)
        {
            var bytes = new byte[cb];
            Marshal.Copy(p, bytes, 0, cb);
            to.Write(bytes, 0, cb);
        }

        /// <summary>
        /// GetTempFileName creates an empty file, which the test then overwrites. The path is
        /// recorded so Dispose can delete it.
        /// </summary>
        string TempFile()
        {
            string path = Path.GetTempFileName();
            files.Add(path);
            return path;
        }

        // Opens the device, sets RGB24 at Width x Height, starts and waits for `frames` frames.
        IntPtr StartCapture(int frames, Action<int, IntPtr> callback, IntPtr param)
        {
            // Signal is called only while the event is not set, because signalling past zero
            // throws, and a throw inside a native callback would not reach the test.
            var arrived = new CountdownEvent(frames);
            // The user callback runs before Signal, so when Wait returns, at least `frames`
            // callback invocations have happened.
            counting = (p, stride, pv) => { callback?.Invoke(stride, pv); if (!arrived.IsSet) arrived.Signal(); };
            IntPtr capture = Open();
            Assert.Equal(0, S.XIS_SetVideoCaptureFormat(capture, Rgb24, Width, Height, Duration));
            Assert.Equal(0, S.XIS_SetVideoCaptureCallback(capture, counting, param));
            Assert.Equal(0, S.XIS_StartVideoCapture(capture));
            Assert.True(arrived.Wait(Timeout), "no frames");
            return capture;
        }

        static void StopCapture(IntPtr capture)
        {
            Assert.Equal(0, S.XIS_StopVideoCapture(capture));
            S.XIS_CloseVideoCapture(capture);
        }

        [Fact]
        public void DeviceInfoHasNameAndTheRangesTheFormatTestEnforces()
        {
            // Exactly one video device is expected.
            Assert.Equal(1, S.XIS_GetVideoCaptureCount());
            var info = Info();
            Assert.False(string.IsNullOrEmpty(info.szName));
            Assert.False(string.IsNullOrEmpty(info.szDShowID));
            Assert.True(info.cxMin > 0 && info.cxMin < info.cxMax && info.cyMin > 0 && info.cyMin < info.cyMax);
            Assert.True(info.nFrameDurationMin > 0 && info.nFrameDurationMin <= info.nFrameDurationMax);
            // The mask holds one bit per color format, at the format's enum value.
            Assert.NotEqual(0u, info.dwColorFormatMasks & (1u << (int)Rgb24));

            IntPtr capture = Open();
            // Checks the boundaries: the maximum size at the minimum duration is accepted, one
            // granularity step past the maximum width is refused, and one unit below the minimum
            // duration is refused.
            Assert.Equal(0, S.XIS_TestVideoCaptureFormat(capture, Rgb24, info.cxMax, info.cyMax, info.nFrameDurationMin));
            Assert.NotEqual(0, S.XIS_TestVideoCaptureFormat(capture, Rgb24, info.cxMax + info.cxGranularity, info.cyMax, info.nFrameDurationMin));
            Assert.NotEqual(0, S.XIS_TestVideoCaptureFormat(capture, Rgb24, info.cxMax, info.cyMax, info.nFrameDurationMin - 1));
            S.XIS_CloseVideoCapture(capture);
        }

        [Fact]
        public void FrameCallbackGetsFramesOfTheFormatSet()
        {
            var got = new List<(int, IntPtr)>();
            // The param value 42 must come back unchanged in every callback.
            StopCapture(StartCapture(3, (stride, pv) => got.Add((stride, pv)), (IntPtr)42));
            // Every frame must report a stride of Width * 3 = 480.
            Assert.All(got, g => Assert.Equal((Width * 3, (IntPtr)42), g));
        }

        [Fact]
        public void SnapshotWritesTheCurrentFrame()
        {
            string path = TempFile();
            IntPtr capture = StartCapture(1, null, IntPtr.Zero);
            IntPtr p = Marshal.StringToHGlobalUni(path);
            int result = S.XIS_VideoCaptureCreateSnapShot(capture, p, 90);
            Marshal.FreeHGlobal(p);
            StopCapture(capture);
            Assert.Equal(0, result);
            // The file must hold one raw frame: 480 * 120 = 57600 bytes.
            Assert.Equal(Width * 3 * Height, new FileInfo(path).Length);
        }

        [Fact]
        public void InputTypeSetIsReadBackThroughANewPropertyHandle()
        {
            IntPtr capture = Open();
            IntPtr property = S.XIS_OpenVideoCapturePropertyHandle(capture);
            Assert.Equal(S.XI_DEVICE_TYPE.XI_DEVICE_HDVIDEO_CAPTURE, P.XIP_GetDeviceType(property));
            // The input type is set through one handle, which is then closed; it is read back
            // through a fresh handle to show the setting outlives the handle.
            Assert.Equal(0, P.XIPHD_SetInputType(property, P.XIPHD_INPUT_TYPE.XIPHD_INPUT_SDI));
            P.XIP_ClosePropertyHandle(property);

            property = S.XIS_OpenVideoCapturePropertyHandle(capture);
            // Starts from a value other than SDI, so the assertion proves the read overwrote it.
            var inputType = P.XIPHD_INPUT_TYPE.XIPHD_INPUT_DVI_HDMI;
            Assert.Equal(0, P.XIPHD_GetInputType(property, ref inputType));
            Assert.Equal(P.XIPHD_INPUT_TYPE.XIPHD_INPUT_SDI, inputType);
            P.XIP_ClosePropertyHandle(property);
            S.XIS_CloseVideoCapture(capture);
        }

        [Fact]
        public void RecordingFileGetsExtraDataAndTheEncodedFrames()
        {
            string path = TempFile();
            IntPtr encoder = S.XIS_CreateH264Encoder(Rgb24, Width, Height, Duration, S.XI_COMPRESSION_LEVEL.XI_COMPRESSION_MIDDLE);
            IntPtr extra = IntPtr.Zero;
            int cbExtra = S.XIS_H264EncoderGetExtraData(encoder, ref extra);
            Assert.True(cbExtra > 0);
            // Builds the expected file: the extra data followed by each encoded frame in callback
            // order. The recording must match it byte for byte.
            var expected = new MemoryStream();
            Copy(extra, cbExtra, expected);

            IntPtr p = Marshal.StringToHGlobalUni(path);
            IntPtr muxer = S.XIS_CreateMP4Muxer(p, 10000000);
            Marshal.FreeHGlobal(p);
            IntPtr stream = S.XIS_MP4MuxerAddVideoStream(muxer, extra, cbExtra, Width, Height, Duration, S.XI_COMPRESSION_LEVEL.XI_COMPRESSION_MIDDLE, 4, 3);
            Assert.NotEqual(IntPtr.Zero, stream);

            var encoded = new CountdownEvent(3);
            var results = new List<int>();
            S.LPFN_H264_ENCODER_CALLBACK callback = (pb, cb, info, cbInfo, pv) =>
            {
                Copy(pb, cb, expected);
                // Put results are collected and asserted only after teardown, so a failure never
                // throws inside the callback.
                results.Add(S.XIS_MP4MuxerPutFrame(stream, pb, cb, info, cbInfo));
                if (!encoded.IsSet) encoded.Signal();
            };
            Assert.Equal(0, S.XIS_SetH264EncoderCallback(encoder, callback, IntPtr.Zero));
            // The capture is already running when the encoder is attached, so encoded frames
            // follow right away.
            IntPtr capture = StartCapture(1, null, IntPtr.Zero);
            Assert.Equal(0, S.XIS_SetVideoCaptureEncoderOutput(capture, encoder));
            bool arrived = encoded.Wait(Timeout);
            StopCapture(capture);
            S.XIS_DestroyMP4Muxer(muxer);
            S.XIS_DestroyH264Encoder(encoder);
            // Keeps the delegate reachable until after the encoder is destroyed.
            GC.KeepAlive(callback);

            Assert.True(arrived, "no encoded frames");
            Assert.All(results, r => Assert.Equal(0, r));
            Assert.Equal(expected.ToArray(), File.ReadAllBytes(path));
        }

        [Fact]
        public void AudioCaptureCallsMeterAndAacCallbacks()
        {
            Assert.Equal(1, S.XIS_GetAudioCaptureCount());
            IntPtr pInfo = Marshal.AllocHGlobal(Marshal.SizeOf(typeof(S.AUDIO_CAPTURE_INFO)));
            Assert.Equal(0, S.XIS_GetAudioCaptureInfo(0, pInfo));
            var info = (S.AUDIO_CAPTURE_INFO)Marshal.PtrToStructure(pInfo, typeof(S.AUDIO_CAPTURE_INFO));
            Marshal.FreeHGlobal(pInfo);
            Guid guid = info.guid;
            IntPtr audio = S.XIS_OpenAudioCapture(ref guid);
            Assert.NotEqual(IntPtr.Zero, audio);
            // The 44100 rate is checked later against the WAVEFORMATEX that the AAC output
            // returns.
            Assert.Equal(0, S.XIS_SetAudioCaptureFormat(audio, 44100, 2, 1024, 4));

            int left = 0, right = 0, aacBytes = 0;
            var frames = new CountdownEvent(3);
            S.LPFN_AUDIO_METER_CALLBACK meter = (l, r, pv) => { left = l; right = r; };
            // Keeps only the size of the last AAC frame; the event counts three frames.
            S.LPFN_AUDIO_AACDATA_CALLBACK aac = (pb, cb, pv) => { aacBytes = cb; if (!frames.IsSet) frames.Signal(); };
            Assert.Equal(0, S.XIS_SetAudioMeterCallbackEx(audio, meter, IntPtr.Zero));
            IntPtr pwfx = IntPtr.Zero;
            int samplesPerFrame = 0;
            Assert.Equal(0, S.XIS_SetAudioAACDataOutput(audio, aac, IntPtr.Zero, ref pwfx, ref samplesPerFrame));
            var wfx = (S.WAVEFORMATEX)Marshal.PtrToStructure(pwfx, typeof(S.WAVEFORMATEX));
            Assert.Equal(0, S.XIS_StartAudioCapture(audio));
            bool arrived = frames.Wait(Timeout);
            Assert.Equal(0, S.XIS_StopAudioCapture(audio));
            S.XIS_CloseAudioCapture(audio);
            GC.KeepAlive(meter);
            GC.KeepAlive(aac);

            Assert.True(arrived, "no AAC frames");
            Assert.Equal(2, wfx.nChannels);
            Assert.Equal(44100u, wfx.nSamplesPerSec);
            Assert.True(samplesPerFrame > 0 && aacBytes > 0);
            // Meter values must be positive on both channels.
            Assert.True(left > 0 && right > 0);
        }

        [Fact]
        public void RendererDrawsAFrameAndRefusesBadFormatOrHandle()
        {
            Guid monitor = Guid.Empty;
            // An unknown color format gets a zero handle.
            Assert.Equal(IntPtr.Zero, S.XIS_CreateVideoRenderer(ref monitor, IntPtr.Zero, S.XI_COLOR_FORMAT.XI_COLOR_UNKNOWN, Width, Height, 0, 0));
            IntPtr renderer = S.XIS_CreateVideoRenderer(ref monitor, IntPtr.Zero, Rgb24, Width, Height, 0, 0);
            Assert.NotEqual(IntPtr.Zero, renderer);
            // The buffer is sized for one RGB24 frame with a stride of Width * 3; its contents are
            // not set.
            IntPtr image = Marshal.AllocHGlobal(Width * 3 * Height);
            Assert.Equal(0, S.XIS_VideoRendererDrawImage(renderer, image, Width * 3, 1));
            // A zero renderer handle must give a nonzero result.
            Assert.NotEqual(0, S.XIS_VideoRendererDrawImage(IntPtr.Zero, image, Width * 3, 1));
            Marshal.FreeHGlobal(image);
            S.XIS_DestroyVideoRenderer(renderer);
        }
    }
}
