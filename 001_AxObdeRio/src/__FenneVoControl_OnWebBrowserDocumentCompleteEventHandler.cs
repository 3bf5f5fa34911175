/*
 * Void delegate given the sender and the document-complete event holding a URL.
 */
namespace AxObdeRio
{
    public delegate void __FenneVoControl_OnWebBrowserDocumentCompleteEventHandler(object sender, __FenneVoControl_OnWebBrowserDocumentCompleteEvent e);
}
