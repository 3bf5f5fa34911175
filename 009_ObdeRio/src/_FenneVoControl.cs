/*
 * Declares the dual, non-extensible dispatch interface of the COM control. Its four members carry
 * the same DispIds as FenneVoControlClass, and their order fixes the vtable slots that the COM
 * object must provide.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace ObdeRio
{
    /// <summary>
    /// Session control interface implemented by FenneVoControlClass.
    /// </summary>
    [Guid("3DFF8696-A825-41B5-A54C-058824718EAA"), TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FHidden), ComImport]
    public interface _FenneVoControl
    {
        /// <summary>
        /// The answer comes from the COM object on each call, and no session state is held on the
        /// managed side.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809390)]
        bool SessionIsActive();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809391)]
        void SessionStart();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809392)]
        void SessionEnd();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809419)]
        void ShutDown();
    }
}
