/*
 * Delegate taking Text as a BSTR-marshalled string, like OnWebBrowserStatusTextChange, hidden from
 * COM.
 */
namespace ObdeRio
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void __FenneVoControl_OnWebBrowserStatusTextChangeEventHandler([In, MarshalAs(UnmanagedType.BStr)] string Text);
}
