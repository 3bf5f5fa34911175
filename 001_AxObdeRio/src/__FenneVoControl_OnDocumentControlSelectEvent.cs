/*
 * Wraps a single cancel flag set by its constructor; handlers receiving the object can overwrite
 * it.
 */
namespace AxObdeRio
{
    public class __FenneVoControl_OnDocumentControlSelectEvent
    {
        public bool cancel;

        public __FenneVoControl_OnDocumentControlSelectEvent(bool cancel)
        {
            this.cancel = cancel;
        }
    }
}
