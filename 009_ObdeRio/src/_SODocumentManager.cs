/*
 * Declares the single-method dual dispatch interface of the document manager; Clear's DispId
 * 1610809344 must match SODocumentManagerClass.Clear.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace ObdeRio
{
    [Guid("DF4FB718-6C42-455B-A352-A058ED988727"), TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FHidden), ComImport]
    public interface _SODocumentManager
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809344)]
        void Clear();
    }
}
