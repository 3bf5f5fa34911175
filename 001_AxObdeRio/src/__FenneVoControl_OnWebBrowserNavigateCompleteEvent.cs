/*
 * Stores a single URL string passed to the constructor, kept in a public writable field.
 */
namespace AxObdeRio
{
    public class __FenneVoControl_OnWebBrowserNavigateCompleteEvent
    {
        public string uRL;

        public __FenneVoControl_OnWebBrowserNavigateCompleteEvent(string uRL)
        {
            this.uRL = uRL;
        }
    }
}
