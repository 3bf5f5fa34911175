// Stand-in for mshtml, Microsoft's HTML document model (Windows only).
namespace mshtml
{
    public interface DispHTMLDocument
    {
    }
}
