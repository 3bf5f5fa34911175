/*
 * Declares a COM interface that is reached only through IDispatch and bound to an existing COM
 * type by its GUID. Calls reach its eleven methods by the DispId on each one, not by declaration
 * order, and the runtime supplies every method body. Each method has a delegate type in this
 * namespace with the same parameters.
 */
namespace ObdeRio
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport and the Guid tie this declaration to the imported COM type, so changing the GUID
    /// or the interface type breaks that binding.
    /// </summary>
    [ComImport, Guid("3C182F93-1347-416E-B99D-9D4D0CA0B33E"), TypeLibType((short) 0x1090), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface __FenneVoBrowser
    {
        /// <summary>
        /// Each DispId must match the id the COM side uses for the call. Renaming a method keeps
        /// calls working, but renumbering it does not.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(1)]
        void OnNavigate([In, MarshalAs(UnmanagedType.BStr)] string URL);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(2)]
        void OnStop();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(3)]
        void OnClose();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(4)]
        void OnRefresh();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(5)]
        void OnBack();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(6)]
        void OnForward();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(7)]
        void OnHome();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(8)]
        void OnCloseDocument();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(9)]
        void OnWriteIn([In, MarshalAs(UnmanagedType.BStr)] string TextString);
        /// <summary>
        /// Response is marshalled in both directions, so a value a handler stores is seen by the
        /// caller after the call returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(10)]
        void OnIsBusyRequest([In, Out] ref bool Response);
        /// <summary>
        /// Both arguments are enum values from the SHDocVw interop library's OLE command types.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(11)]
        void OnExecute([In] SHDocVw.OLECMDID cmdID, [In] SHDocVw.OLECMDEXECOPT cmdexecopt);
    }
}
