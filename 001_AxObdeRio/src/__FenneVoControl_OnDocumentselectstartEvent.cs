/*
 * Keeps one cancel flag given to the constructor; the public field can be overwritten afterward.
 */
namespace AxObdeRio
{
    public class __FenneVoControl_OnDocumentselectstartEvent
    {
        public bool cancel;

        public __FenneVoControl_OnDocumentselectstartEvent(bool cancel)
        {
            this.cancel = cancel;
        }
    }
}
