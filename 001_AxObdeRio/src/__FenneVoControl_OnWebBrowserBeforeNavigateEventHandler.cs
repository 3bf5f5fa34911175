/*
 * Handler signature receiving the sender and the before-navigate event carrying a URL and cancel
 * flag.
 */
namespace AxObdeRio
{
    public delegate void __FenneVoControl_OnWebBrowserBeforeNavigateEventHandler(object sender, __FenneVoControl_OnWebBrowserBeforeNavigateEvent e);
}
