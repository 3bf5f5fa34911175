/*
 * Handler signature receiving the sender and a key-press event object, returning void.
 */
namespace AxObdeRio
{
    public delegate void __FenneVoControl_OnDocumentKeyPressEventHandler(object sender, __FenneVoControl_OnDocumentKeyPressEvent e);
}
