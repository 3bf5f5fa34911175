/*
 * Handler signature for click events, taking the sender object and the click event object.
 */
namespace AxObdeRio
{
    public delegate void __FenneVoControl_OnDocumentClickEventHandler(object sender, __FenneVoControl_OnDocumentClickEvent e);
}
