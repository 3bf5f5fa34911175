/*
 * Handler signature pairing the sender object with a double-click event instance.
 */
namespace AxObdeRio
{
    public delegate void __FenneVoControl_OnDocumentDoubleClickEventHandler(object sender, __FenneVoControl_OnDocumentDoubleClickEvent e);
}
