/*
 * Declares a COM-visible enumeration with values 1 to 4, read and written through
 * SODocuments___v0.ActivationType.
 */
using System.Runtime.InteropServices;

namespace ObdeRio
{
    [Guid("CB983245-5AF3-45B4-90D7-87F3E981BEB9")]
    public enum EnumActivationType
    {
        Type_Any = 1,
        Type_Activate = 2,
        Type_Click = 3,
        Type_MouseMove = 4,
    }
}
