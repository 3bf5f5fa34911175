/*
 * Void handler type given the sender and the mouse-wheel event object.
 */
namespace AxObdeRio
{
    public delegate void __FenneVoControl_OnDocumentMouseWheelEventHandler(object sender, __FenneVoControl_OnDocumentMouseWheelEvent e);
}
