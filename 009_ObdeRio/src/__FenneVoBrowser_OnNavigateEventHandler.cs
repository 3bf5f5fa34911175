/*
 * Delegate taking the URL as a BSTR-marshalled string, like __FenneVoBrowser.OnNavigate, hidden
 * from COM.
 */
namespace ObdeRio
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void __FenneVoBrowser_OnNavigateEventHandler([In, MarshalAs(UnmanagedType.BStr)] string URL);
}
