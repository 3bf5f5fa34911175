// Stand-in for SHDocVw, Microsoft's WebBrowser type library (Windows only): the two command enums
// that ObdeRio's browser and the HTML editor use, with the members they call and Microsoft's values.
namespace SHDocVw
{
    public enum OLECMDID
    {
        OLECMDID_PRINT = 6,
        OLECMDID_PRINTPREVIEW = 7,
    }

    public enum OLECMDEXECOPT
    {
        OLECMDEXECOPT_DODEFAULT = 0,
        OLECMDEXECOPT_PROMPTUSER = 1,
    }
}
