/*
 * Void handler type receiving the sender and a before-update event instance.
 */
namespace AxObdeRio
{
    public delegate void __FenneVoControl_OnDocumentBeforeUpdateEventHandler(object sender, __FenneVoControl_OnDocumentBeforeUpdateEvent e);
}
