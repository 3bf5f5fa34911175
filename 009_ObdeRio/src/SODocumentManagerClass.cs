/*
 * Wraps a COM document-manager object created from the Guid's CLSID; its only member, Clear,
 * forwards to DispId 1610809344, matching _SODocumentManager.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace ObdeRio
{
    [Guid("6021D97D-8B64-432E-967F-3C39461CB39A"), ClassInterface(ClassInterfaceType.None), ComImport]
    public class SODocumentManagerClass : _SODocumentManager, SODocumentManager
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809344)]
        public virtual extern void Clear();
    }
}
