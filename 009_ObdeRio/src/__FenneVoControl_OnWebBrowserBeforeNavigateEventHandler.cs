/*
 * Delegate taking a BSTR-marshalled URL plus an in/out Cancel bool, mirroring
 * OnWebBrowserBeforeNavigate.
 */
namespace ObdeRio
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void __FenneVoControl_OnWebBrowserBeforeNavigateEventHandler([In, MarshalAs(UnmanagedType.BStr)] string URL, [In, Out] ref bool Cancel);
}
