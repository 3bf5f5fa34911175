/*
 * Void delegate for drag-start events, given the sender and the event object.
 */
namespace AxObdeRio
{
    public delegate void __FenneVoControl_OnDocumentDragStartEventHandler(object sender, __FenneVoControl_OnDocumentDragStartEvent e);
}
