/*
 * Handler type receiving a sender and the control-select event object, returning void.
 */
namespace AxObdeRio
{
    public delegate void __FenneVoControl_OnDocumentControlSelectEventHandler(object sender, __FenneVoControl_OnDocumentControlSelectEvent e);
}
