/*
 * Wraps a COM control object that is created from the Guid's CLSID. Its four extern members
 * forward to the COM object under the same DispIds as _FenneVoControl, and the
 * double-null-terminated interface list registers __FenneVoControl as its event source.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace ObdeRio
{
    /// <summary>
    /// TypeLibType 32 marks this coclass as a control; its events come from __FenneVoControl.
    /// </summary>
    [Guid("DE8BCBFF-F6A6-43E5-8B62-391572F9C1E5"), TypeLibType(TypeLibTypeFlags.FControl), ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("ObdeRio.__FenneVoControl\0\0"), ComImport]
    public class FenneVoControlClass : _FenneVoControl, FenneVoControl, __FenneVoControl_Event
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809390)]
        public virtual extern bool SessionIsActive();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809391)]
        public virtual extern void SessionStart();

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809392)]
        public virtual extern void SessionEnd();

        /// <summary>
        /// ShutDown's DispId, 1610809419, does not follow on from the session methods' 1610809390
        /// to 1610809392. It must be copied exactly rather than worked out from them.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(1610809419)]
        public virtual extern void ShutDown();
    }
}
