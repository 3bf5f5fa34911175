/*
 * Declares the dual dispatch interface of the COM browser object. Its TypeLibType flags mark it
 * dispatchable, dual so it can be called by DispId or through the vtable, non-extensible and
 * hidden. For a ComImport interface the order of the declarations fixes the vtable slots, so
 * members must not be reordered against the COM layout.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using SHDocVw;
namespace ObdeRio
{
    /// <summary>
    /// Browser default interface; FenneVoBrowserClass implements every member with the same DispIds.
    /// </summary>
    [Guid("47200ABD-A651-4DEC-95DE-372E4AA4A6C9"), TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FHidden), ComImport]
    public interface _FenneVoBrowser
    {
        /// <summary>
        /// DispIds run one after another, from 1610809345 for Navigate to 1610809355 for ExecWB.
        /// FenneVoBrowserClass repeats each value, so renumbering only one side makes the two
        /// disagree.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809345)]
        void Navigate([MarshalAs(UnmanagedType.BStr), In] string URL);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809346)]
        void CloseDocument();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809347)]
        void ForwardBrowser();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809348)]
        void BackBrowser();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809349)]
        void HomeBrowser();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809350)]
        void RefreshBrowser();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809351)]
        void StopBrowser();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809352)]
        void WriteIn([MarshalAs(UnmanagedType.BStr), In] string TextString);

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809353)]
        void NavigateBlank();

        /// <summary>
        /// IsBusy is the only member here that returns a value; the rest return nothing.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809354)]
        bool IsBusy();

        /// <summary>
        /// ExecWB uses the SHDocVw command and option enums, which is why this file imports
        /// SHDocVw.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809355)]
        void ExecWB([In] OLECMDID cmdID, [In] OLECMDEXECOPT cmdexecopt);
    }
}
