using System;

namespace Simply.Conversion.Verification.Sample
{
    /// <summary>
    /// SimplyConversionVerification.Sample [folder]: makes the sample company in the folder (default: sample)
    /// </summary>
    internal static class Program
    {
        private static int Main(string[] args)
        {
            string saiPath = SampleCompany.Create(args.Length > 0 ? args[0] : "sample");
            Console.WriteLine("Sample company: " + saiPath);
            return 0;
        }
    }
}
