/*
 * Declares the managed wrapper for a COM browser object. Creating it with new asks COM for the
 * object whose CLSID is the Guid attribute. Each extern method has no managed body; the runtime
 * forwards the call to that object. The members mirror _FenneVoBrowser one for one, with the same
 * names and DispIds, so a call through the class or through that interface reaches the same COM
 * member. The source-interface string is a double-null-terminated list that names __FenneVoBrowser
 * as the only event interface.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using SHDocVw;
namespace ObdeRio
{
    /// <summary>
    /// Coclass for the browser; its events come through __FenneVoBrowser, and the GUID must match the
    /// registered CLSID.
    /// </summary>
    [Guid("8A9778CD-2C93-4726-B0C8-74CC607EF4C5"), ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("ObdeRio.__FenneVoBrowser\0\0"), ComImport]
    public class FenneVoBrowserClass : _FenneVoBrowser, FenneVoBrowser, __FenneVoBrowser_Event
    {
        /// <summary>
        /// InternalCall with MethodCodeType.Runtime leaves the method without managed code. The
        /// runtime marshals URL to a BSTR and invokes the COM member with DispId 1610809345.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809345)]
        public virtual extern void Navigate([MarshalAs(UnmanagedType.BStr), In] string URL);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809346)]
        public virtual extern void CloseDocument();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809347)]
        public virtual extern void ForwardBrowser();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809348)]
        public virtual extern void BackBrowser();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809349)]
        public virtual extern void HomeBrowser();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809350)]
        public virtual extern void RefreshBrowser();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809351)]
        public virtual extern void StopBrowser();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809352)]
        public virtual extern void WriteIn([MarshalAs(UnmanagedType.BStr), In] string TextString);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809353)]
        public virtual extern void NavigateBlank();

        /// <summary>
        /// The result comes straight from the COM member as a bool, and no busy state is kept on
        /// the managed side.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809354)]
        public virtual extern bool IsBusy();

        /// <summary>
        /// Both arguments are SHDocVw enumerations passed by value. The DispId must stay equal to
        /// the one on _FenneVoBrowser.ExecWB.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809355)]
        public virtual extern void ExecWB([In] OLECMDID cmdID, [In] OLECMDEXECOPT cmdexecopt);
    }
}
