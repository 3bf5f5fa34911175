/*
 * Declares the pure-IDispatch event interface that the document collection raises. COM calls these
 * members by DispIds 1 to 3, and __SODocuments_SinkHelper implements them so that each event is
 * forwarded to a delegate.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using mshtml;

namespace ObdeRio
{
    [Guid("D121D087-9FF0-419E-89B0-19E5D0F0E49F"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FHidden), ComImport]
    public interface __SODocuments
    {
        /// <summary>
        /// d arrives by reference, so a handler may replace it and the new reference goes back to
        /// the COM caller.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig, MethodCodeType = MethodCodeType.Runtime), DispId(1)]
        void OnDocumentActivated([MarshalAs(UnmanagedType.Interface), In, Out] ref DispHTMLDocument d);

        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig, MethodCodeType = MethodCodeType.Runtime), DispId(2)]
        void OnRegisterDocumentComplete();

        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig, MethodCodeType = MethodCodeType.Runtime), DispId(3)]
        void BeforeClear();
    }
}
