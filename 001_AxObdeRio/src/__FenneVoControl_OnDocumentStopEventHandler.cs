/*
 * Handler signature receiving a sender object and the stop event object.
 */
namespace AxObdeRio
{
    public delegate void __FenneVoControl_OnDocumentStopEventHandler(object sender, __FenneVoControl_OnDocumentStopEvent e);
}
