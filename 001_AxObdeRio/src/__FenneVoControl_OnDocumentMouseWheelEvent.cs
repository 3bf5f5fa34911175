/*
 * Holds a cancel flag assigned by the constructor and left public so it can be changed.
 */
namespace AxObdeRio
{
    public class __FenneVoControl_OnDocumentMouseWheelEvent
    {
        public bool cancel;

        public __FenneVoControl_OnDocumentMouseWheelEvent(bool cancel)
        {
            this.cancel = cancel;
        }
    }
}
