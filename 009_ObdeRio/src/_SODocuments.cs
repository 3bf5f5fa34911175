/*
 * Declares the dual dispatch interface of the document collection. Deriving from IEnumerable lets
 * managed callers use foreach, with GetEnumerator mapped to DispId -4. Each DispId here must equal
 * the one on SODocumentsClass and SODocuments___v0, and the order of the members fixes the vtable
 * slots.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using mshtml;

namespace ObdeRio
{
    [Guid("04E1405B-3DB0-4C89-955C-67541F732339"), TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FHidden), ComImport]
    public interface _SODocuments : IEnumerable
    {
        /// <summary>
        /// d and Key are both in/out, so the COM side may hand back a different document or key.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809348)]
        void NotifyParent([MarshalAs(UnmanagedType.Interface), In, Out] ref DispHTMLDocument d, [MarshalAs(UnmanagedType.BStr), In, Out] ref string Key);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809349)]
        void Clear();

        /// <summary>
        /// Remove takes a 16-bit index, so positions above 32767 cannot be passed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809351)]
        void Remove([In] short Index);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler,
            MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        IEnumerator GetEnumerator();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809353)]
        void ShutDown();

        /// <summary>
        /// The optional FirstTime defaults to true, and d is in/out, so the COM side can return a
        /// different document object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809355)]
        void RegisterDocument([MarshalAs(UnmanagedType.Interface), In, Out] ref DispHTMLDocument d, [In] bool FirstTime = true);
    }
}
