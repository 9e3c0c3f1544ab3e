/*
 * Declares native entry points in LibXIProperty.dll, all bound with the Cdecl calling convention,
 * for reading and setting capture-device properties. XIP_OpenPropertyHandle turns a capture filter
 * pointer into a handle, and every other call takes that handle as its first argument.
 * XIP_ClosePropertyHandle releases the handle, so it must be opened first and not used after
 * closing. Results come back as int return values or through ref parameters that the native side
 * writes into.
 */
using System;
using System.Runtime.InteropServices;

namespace XICaptureCSharp
{
    public class LibXIProperty
    {
        #region UDK's Module API

        /// <summary>
        /// Members after the first count up implicitly, so VGA is 1, SDI is 5 and HDMI_CH4 is 10.
        /// Inserting or reordering a member shifts the values exchanged with the native input-type
        /// calls.
        /// </summary>
        public enum XIPHD_INPUT_TYPE
        {
            XIPHD_INPUT_DVI_HDMI = 0,
            XIPHD_INPUT_VGA,
            XIPHD_INPUT_Component,
            XIPHD_INPUT_CVBS,
            XIPHD_INPUT_SVideo,
            XIPHD_INPUT_SDI,
            XIPHD_INPUT_Second_Component,
            XIPHD_INPUT_HDMI_CH1,
            XIPHD_INPUT_HDMI_CH2,
            XIPHD_INPUT_HDMI_CH3,
            XIPHD_INPUT_HDMI_CH4
        }

        #endregion

        #region Handle API

        [DllImport("LibXIProperty.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr XIP_OpenPropertyHandle(IntPtr pCaptureFilter);
        [DllImport("LibXIProperty.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern void XIP_ClosePropertyHandle(IntPtr hXIProperty);
        /// <summary>
        /// The result is marshalled as the underlying integer of the enum declared in LibXIStream.
        /// </summary>
        [DllImport("LibXIProperty.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern LibXIStream.XI_DEVICE_TYPE XIP_GetDeviceType(IntPtr hXIProperty);

        #endregion

        #region XIP_HD API

        // HD Property
        [DllImport("LibXIProperty.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIPHD_GetDefClip(IntPtr hXIProperty, ref int pnLeft, ref int pnTop, ref int pnWidth, ref int pnHeight);
        /// <summary>
        /// Each ref int is passed as a pointer to caller storage, so C# requires the four variables
        /// to be assigned before the call.
        /// </summary>
        [DllImport("LibXIProperty.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIPHD_GetClip(IntPtr hXIProperty, ref int pnLeft, ref int pnTop, ref int pnWidth, ref int pnHeight);
        [DllImport("LibXIProperty.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIPHD_IsSignalChanged(IntPtr hXIProperty);

        #endregion
        #region XIP_CVBS API

        //CVBS Property
        [DllImport("LibXIProperty.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIPCVBS_GetClip(IntPtr hXIProperty, ref int pnLeft, ref int pnTop, ref int pnWidth, ref int pnHeight);
        /// <summary>
        /// The setter also takes the rectangle by reference, which matches native pointer
        /// parameters rather than plain values.
        /// </summary>
        [DllImport("LibXIProperty.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIPCVBS_SetClip(IntPtr hXIProperty, ref int pnLeft, ref int pnTop, ref int pnWidth, ref int pnHeight);
        [DllImport("LibXIProperty.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIPCVBS_IsSignalChanged(IntPtr hXIProperty);

        #endregion
        #region APIs for both HD and CVBS

        // Both HD and CVBS Property
        [DllImport("LibXIProperty.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIPHD_GetSupportedInputTypes(IntPtr hXIProperty, ref int pnSupportedInputTypeMasks);
        [DllImport("LibXIProperty.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIPHD_GetInputType(IntPtr hXIProperty, ref XIPHD_INPUT_TYPE pnInputType);
        [DllImport("LibXIProperty.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIPHD_SetInputType(IntPtr hXIProperty, XIPHD_INPUT_TYPE nInputType);
        /// <summary>
        /// The flag is passed as a plain int, not a marshalled bool.
        /// </summary>
        [DllImport("LibXIProperty.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern int XIPHD_SetAutoDetectInputType(IntPtr hXIProperty, int bAutoDetectInputType);

        #endregion
        #region XIP_EEPROM API

        /// <summary>
        /// Both the buffer and the result are raw pointers, and no string marshalling takes place.
        /// </summary>
        [DllImport("LibXIProperty.dll", CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr XIP_GetSerialNo(IntPtr hXIProperty, IntPtr pchSerialNo);

        #endregion
    }
}
