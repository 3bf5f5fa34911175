/*
 * Delegate taking the sender and the row-exit event instance, returning void.
 */
namespace AxObdeRio
{
    public delegate void __FenneVoControl_OnDocumentRowExitEventHandler(object sender, __FenneVoControl_OnDocumentRowExitEvent e);
}
