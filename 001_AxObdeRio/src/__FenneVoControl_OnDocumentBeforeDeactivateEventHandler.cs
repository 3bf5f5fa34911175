/*
 * Handler signature: a sender object plus the before-deactivate event object, returning nothing.
 */
namespace AxObdeRio
{
    public delegate void __FenneVoControl_OnDocumentBeforeDeactivateEventHandler(object sender, __FenneVoControl_OnDocumentBeforeDeactivateEvent e);
}
