// Stand-in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility), which is not to
// be had here: VB6.Format only. A numeric string takes the numeric format; any other text comes back
// as it is.
using System.Globalization;

namespace Microsoft.VisualBasic.Compatibility
{
    public static class VB6
    {
        public static string Format(object expression, string style = "")
        {
            string text = System.Convert.ToString(expression, CultureInfo.CurrentCulture);
            double number;
            if (double.TryParse(text, NumberStyles.Any, CultureInfo.CurrentCulture, out number))
                return number.ToString(style, CultureInfo.CurrentCulture);
            return text;
        }
    }
}
