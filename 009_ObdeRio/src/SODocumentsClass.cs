/*
 * Wraps the COM document collection. new creates it from the Guid's CLSID, each extern member
 * forwards to the COM member with the DispId used in _SODocuments, and __SODocuments is named as
 * the event source. Because the class implements IEnumerable, foreach over an instance calls
 * GetEnumerator, which fetches the COM enumerator at DispId -4.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using mshtml;

namespace ObdeRio
{
    [Guid("8523B36B-ADB3-40F0-B86F-0AE86D90F8C2"), ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("ObdeRio.__SODocuments\0\0"), ComImport]
    public class SODocumentsClass : _SODocuments, SODocuments, __SODocuments_Event, IEnumerable
    {
        /// <summary>
        /// Both arguments are ref, so the COM member may replace the document reference and the Key
        /// string, and the caller sees the new values after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809348)]
        public virtual extern void NotifyParent([MarshalAs(UnmanagedType.Interface), In, Out] ref DispHTMLDocument d, [MarshalAs(UnmanagedType.BStr), In, Out] ref string Key);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809349)]
        public virtual extern void Clear();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809351)]
        public virtual extern void Remove([In] short Index);

        /// <summary>
        /// The custom marshaler wraps the enumerator the COM object returns as a managed
        /// IEnumerator, and FHidden keeps this member out of type-library browsers.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler,
            MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern IEnumerator GetEnumerator();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809353)]
        public virtual extern void ShutDown();

        /// <summary>
        /// FirstTime is true when a C# caller leaves it out. d is passed by reference, as in
        /// NotifyParent.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809355)]
        public virtual extern void RegisterDocument([MarshalAs(UnmanagedType.Interface), In, Out] ref DispHTMLDocument d, [In] bool FirstTime = true);
    }
}
