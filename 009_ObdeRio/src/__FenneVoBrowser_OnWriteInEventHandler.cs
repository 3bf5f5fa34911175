/*
 * Delegate taking TextString as a BSTR-marshalled string, like __FenneVoBrowser.OnWriteIn, hidden
 * from COM.
 */
namespace ObdeRio
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void __FenneVoBrowser_OnWriteInEventHandler([In, MarshalAs(UnmanagedType.BStr)] string TextString);
}
