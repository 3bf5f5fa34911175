/*
 * Carries a cancel flag supplied at construction that any holder of the object may reassign.
 */
namespace AxObdeRio
{
    public class __FenneVoControl_OnDocumentClickEvent
    {
        public bool cancel;

        public __FenneVoControl_OnDocumentClickEvent(bool cancel)
        {
            this.cancel = cancel;
        }
    }
}
