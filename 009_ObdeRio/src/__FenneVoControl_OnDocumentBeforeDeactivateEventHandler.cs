/*
 * Delegate whose by-reference Cancel returns a handler's bool, as in OnDocumentBeforeDeactivate.
 */
namespace ObdeRio
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void __FenneVoControl_OnDocumentBeforeDeactivateEventHandler([In, Out] ref bool Cancel);
}
