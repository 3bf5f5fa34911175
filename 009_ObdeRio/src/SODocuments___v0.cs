/*
 * Declares a hidden interface that repeats each method of _SODocuments with identical DispIds. It
 * adds a default indexer, Count and four properties, so dispatch calls made through it reach the
 * same COM members. As a ComImport interface, the order of its members sets the vtable slots the
 * COM object is expected to provide.
 */
using System;
using System.Collections;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using mshtml;

namespace ObdeRio
{
    [Guid("FA15E161-8A92-4336-806E-FAAA7EB7BCA3"), TypeLibType(TypeLibTypeFlags.FHidden), ComImport]
    public interface SODocuments___v0 : IEnumerable
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809348)]
        void NotifyParent([MarshalAs(UnmanagedType.Interface), In, Out] ref DispHTMLDocument d, [MarshalAs(UnmanagedType.BStr), In, Out] ref string Key);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809349)]
        void Clear();

        /// <summary>
        /// DispId 0 makes this indexer the default member. Index is a 16-bit short, so positions
        /// above 32767 cannot be passed, and each element comes back as an SODocumentManager
        /// interface.
        /// </summary>
        [DispId(0)]
        SODocumentManager this[[In] short Index]
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Count is a read-only int that the COM object reports; there is no setter.
        /// </summary>
        [DispId(1745027075)]
        int Count
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027075)]
            get;
        }

        /// <summary>
        /// Remove takes the same 16-bit index type as the indexer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809351)]
        void Remove([In] short Index);

        /// <summary>
        /// DispId -4 is the standard new-enumerator id, and it is what lets foreach walk the
        /// collection through this interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler,
            MarshalType = "System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        IEnumerator GetEnumerator();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809353)]
        void ShutDown();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809355)]
        void RegisterDocument([MarshalAs(UnmanagedType.Interface), In, Out] ref DispHTMLDocument d, [In] bool FirstTime = true);

        /// <summary>
        /// ActivationType carries an EnumActivationType value, 1 to 4, across COM. The setter
        /// passes it in by value.
        /// </summary>
        [DispId(1745027074)]
        EnumActivationType ActivationType
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027074)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027074)]
            [param: In]
            set;
        }

        /// <summary>
        /// IgnorePreventSameURLRule, AllowDocumentRegister and ActivationType take the consecutive
        /// DispIds 1745027073, 1745027072 and 1745027074, each shared by its getter and setter.
        /// </summary>
        [DispId(1745027073)]
        bool IgnorePreventSameURLRule
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027073)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027073)]
            [param: In]
            set;
        }

        [DispId(1745027072)]
        bool AllowDocumentRegister
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027072)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027072)]
            [param: In]
            set;
        }

        /// <summary>
        /// ErrorOccurred has only a getter, so callers can read the flag through this interface but
        /// cannot reset it.
        /// </summary>
        [DispId(1745027084)]
        bool ErrorOccurred
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1745027084)]
            get;
        }
    }
}
