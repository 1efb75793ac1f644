/*
 * Declares P/Invoke entry points for creating a COM bind context and registering an object as the
 * active object for a class ID.
 */
using System;
using System.Runtime.InteropServices;

namespace PipeDll
{
    class Ole32
    {
        [DllImport("Ole32.dll")]
        public static extern int CreateBindCtx(int reserved, out UCOMIBindCtx bindCtx);

        /// <summary>
        /// Returns an HRESULT; pdwRegister receives the token that RevokeActiveObject needs later.
        /// </summary>
        [DllImport("oleaut32.dll")]
        public static extern int RegisterActiveObject(
          [MarshalAs(UnmanagedType.IUnknown)] object punk,
          ref Guid rclsid,
          uint dwFlags,
          out int pdwRegister);
    }
}
