/*
 * Handler signature taking the sender object and the before-activate event instance, returning
 * nothing.
 */
namespace AxObdeRio
{
    public delegate void __FenneVoControl_OnDocumentBeforeActivateEventHandler(object sender, __FenneVoControl_OnDocumentBeforeActivateEvent e);
}
