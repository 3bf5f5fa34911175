/*
 * Holds one URL string from the constructor in a public field; a null argument is stored
 * unchanged.
 */
namespace AxObdeRio
{
    public class __FenneVoControl_OnWebBrowserDocumentCompleteEvent
    {
        public string uRL;

        public __FenneVoControl_OnWebBrowserDocumentCompleteEvent(string uRL)
        {
            this.uRL = uRL;
        }
    }
}
