/*
 * Void delegate type given the sender and a selectstart event instance.
 */
namespace AxObdeRio
{
    public delegate void __FenneVoControl_OnDocumentselectstartEventHandler(object sender, __FenneVoControl_OnDocumentselectstartEvent e);
}
