/*
 * Stores one cancel flag passed to the constructor, kept as a public writable field.
 */
namespace AxObdeRio
{
    public class __FenneVoControl_OnDocumentBeforeUpdateEvent
    {
        public bool cancel;

        public __FenneVoControl_OnDocumentBeforeUpdateEvent(bool cancel)
        {
            this.cancel = cancel;
        }
    }
}
