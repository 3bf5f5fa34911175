/*
 * Void delegate taking the sender and the context-menu event object as arguments.
 */
namespace AxObdeRio
{
    public delegate void __FenneVoControl_OnDocumentContextMenuEventHandler(object sender, __FenneVoControl_OnDocumentContextMenuEvent e);
}
