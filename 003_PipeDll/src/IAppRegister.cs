/*
 * Declares a COM-visible interface for registering, revoking and fetching an INFITF Application
 * object, selecting an app by path, and setting a start location.
 */
using System;
using System.Runtime.InteropServices;
using INFITF;

namespace PipeDll
{
    /// <summary>
    /// The fixed GUID and IDispatch-only type let late-bound clients call these members by DispId.
    /// </summary>
    [Guid("C4CE5429-B16C-47F0-850C-50BABCFC4DBD")]
    [ComVisible(true)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface IAppRegister
    {
        [DispId(1)]
        void Revoke();

        [DispId(2)]
        void Register(Application catia);

        [DispId(3)]
        Application getCatia();

        [DispId(4)]
        string SelectApp(string path);

        [DispId(5)]
        void setStartLocation(int x, int y);
    }
}
