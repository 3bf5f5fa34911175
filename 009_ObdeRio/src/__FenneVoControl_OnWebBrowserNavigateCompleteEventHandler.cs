/*
 * Delegate taking the URL as a BSTR-marshalled string, like OnWebBrowserNavigateComplete, hidden
 * from COM.
 */
namespace ObdeRio
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void __FenneVoControl_OnWebBrowserNavigateCompleteEventHandler([In, MarshalAs(UnmanagedType.BStr)] string URL);
}
