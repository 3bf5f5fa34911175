using System.Runtime.InteropServices;

namespace ObdeRio
{
    /// <summary>
    /// Coclass interfaces: each joins the default interface with the event interface, and CoClass
    /// names the class that creating the interface activates.
    /// </summary>
    [ComImport, Guid("3DFF8696-A825-41B5-A54C-058824718EAA"), CoClass(typeof(FenneVoControlClass))]
    public interface FenneVoControl : _FenneVoControl, __FenneVoControl_Event
    {
    }

    [ComImport, Guid("47200ABD-A651-4DEC-95DE-372E4AA4A6C9"), CoClass(typeof(FenneVoBrowserClass))]
    public interface FenneVoBrowser : _FenneVoBrowser, __FenneVoBrowser_Event
    {
    }

    [ComImport, Guid("04E1405B-3DB0-4C89-955C-67541F732339"), CoClass(typeof(SODocumentsClass))]
    public interface SODocuments : _SODocuments, __SODocuments_Event
    {
    }

    [ComImport, Guid("DF4FB718-6C42-455B-A352-A058ED988727"), CoClass(typeof(SODocumentManagerClass))]
    public interface SODocumentManager : _SODocumentManager
    {
    }

    /// <summary>
    /// Source-event interfaces. They declare no members: the classes that implement them hold none.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden), ComVisible(false)]
    public interface __FenneVoControl_Event
    {
    }

    [ComEventInterface(typeof(__FenneVoBrowser), typeof(__FenneVoBrowser_EventProvider)), TypeLibType(TypeLibTypeFlags.FHidden), ComVisible(false)]
    public interface __FenneVoBrowser_Event
    {
    }

    [TypeLibType(TypeLibTypeFlags.FHidden), ComVisible(false)]
    public interface __SODocuments_Event
    {
    }
}
