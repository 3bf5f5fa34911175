/*
 * Delegate passing an mshtml DispHTMLDocument by reference as a COM interface, so a handler may
 * replace it.
 */
namespace ObdeRio
{
    using mshtml;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void __SODocuments_OnDocumentActivatedEventHandler([In, Out, MarshalAs(UnmanagedType.Interface)] ref DispHTMLDocument d);
}
