/*
 * Handler type taking the sender and a navigate-complete event with its URL.
 */
namespace AxObdeRio
{
    public delegate void __FenneVoControl_OnWebBrowserNavigateCompleteEventHandler(object sender, __FenneVoControl_OnWebBrowserNavigateCompleteEvent e);
}
