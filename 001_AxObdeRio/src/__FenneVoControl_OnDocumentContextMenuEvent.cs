/*
 * Keeps one public cancel flag, copied from the constructor argument and changeable afterwards.
 */
namespace AxObdeRio
{
    public class __FenneVoControl_OnDocumentContextMenuEvent
    {
        public bool cancel;

        public __FenneVoControl_OnDocumentContextMenuEvent(bool cancel)
        {
            this.cancel = cancel;
        }
    }
}
