/*
 * Handler type receiving the sender and an error-update event object, returning void.
 */
namespace AxObdeRio
{
    public delegate void __FenneVoControl_OnDocumentErrorUpdateEventHandler(object sender, __FenneVoControl_OnDocumentErrorUpdateEvent e);
}
