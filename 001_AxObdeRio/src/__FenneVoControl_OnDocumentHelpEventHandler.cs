/*
 * Delegate signature taking a sender plus the help event instance, returning nothing.
 */
namespace AxObdeRio
{
    public delegate void __FenneVoControl_OnDocumentHelpEventHandler(object sender, __FenneVoControl_OnDocumentHelpEvent e);
}
