/*
 * Stores a cancel flag given at construction, readable and writable through a public field.
 */
namespace AxObdeRio
{
    public class __FenneVoControl_OnDocumentDragStartEvent
    {
        public bool cancel;

        public __FenneVoControl_OnDocumentDragStartEvent(bool cancel)
        {
            this.cancel = cancel;
        }
    }
}
