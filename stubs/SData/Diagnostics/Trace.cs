// Stand-in for the SData SDK (Sage.Integration.Diagnostics): category tracing over System.Diagnostics.Trace,
// and the diagnosis an SData server sends with an error response.
namespace Sage.Integration.Diagnostics
{
    public enum Category
    {
        Http,
        Security,
        Configuration
    }

    public static class Trace
    {
        public static void WriteLine(Category category, string message)
        {
            System.Diagnostics.Trace.WriteLine(message, category.ToString());
        }

        public static void TraceError(Category category, string message)
        {
            System.Diagnostics.Trace.TraceError("{0}: {1}", category, message);
        }
    }

    public class Diagnosis
    {
        public string Severity { get; set; }
        public string SDataCode { get; set; }
        public string Message { get; set; }
    }
}
