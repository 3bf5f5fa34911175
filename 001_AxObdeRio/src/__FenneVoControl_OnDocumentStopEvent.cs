/*
 * Carries a single cancel flag set at construction and reassignable through its public field.
 */
namespace AxObdeRio
{
    public class __FenneVoControl_OnDocumentStopEvent
    {
        public bool cancel;

        public __FenneVoControl_OnDocumentStopEvent(bool cancel)
        {
            this.cancel = cancel;
        }
    }
}
