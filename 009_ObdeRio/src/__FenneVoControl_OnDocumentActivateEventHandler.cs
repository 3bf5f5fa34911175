/*
 * Parameterless delegate matching __FenneVoControl.OnDocumentActivate and hidden from COM.
 */
namespace ObdeRio
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void __FenneVoControl_OnDocumentActivateEventHandler();
}
