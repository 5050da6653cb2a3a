/*
 * Writes library values to the console, turning enum members into integers so their numbers rather
 * than their names appear.
 */
namespace MSDataReportExample
{
    using System;
    using MSDataReportLib;

    // Prints the export keys, template tags and a few enum values the interop library declares.
    internal static class Program
    {
        private static void Main()
        {
            Console.WriteLine("HTML export key: " + ExportKeyConstants.rptKeyHTML);
            Console.WriteLine("Text export key: " + ExportKeyConstants.rptKeyText);
            Console.WriteLine("Body tag: " + ExportTagConstants.rptTagBody);
            // Without the int cast, string concatenation would print the member name instead of
            // its number.
            Console.WriteLine("Landscape = " + (int) OrientationConstants.rptOrientLandscape);
            Console.WriteLine("Page break before and after = " + (int) PageBreakConstants.rptPageBreakBeforeAndAfter);
            Console.WriteLine("Unicode text format = " + (int) ExportFormatTypeConstants.rptFmtUnicodeText);
            // Enum.GetValues returns members sorted by value, not by declaration order.
            foreach (FunctionTypeConstants f in Enum.GetValues(typeof(FunctionTypeConstants)))
                Console.WriteLine(f + " = " + (int) f);
        }
    }
}
