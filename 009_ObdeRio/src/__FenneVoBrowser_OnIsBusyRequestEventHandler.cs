/*
 * Delegate whose by-reference Response lets a handler return a bool, as OnIsBusyRequest does.
 */
namespace ObdeRio
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void __FenneVoBrowser_OnIsBusyRequestEventHandler([In, Out] ref bool Response);
}
