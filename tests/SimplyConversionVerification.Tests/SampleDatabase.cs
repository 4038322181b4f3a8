using System;
using System.Diagnostics;
using System.IO;
using MySql.Data.MySqlClient;
using Simply.Conversion.Verification.Sample;
using Xunit;

namespace Simply.Conversion.Verification.Tests
{
    [CollectionDefinition("Simply database", DisableParallelization = true)]
    public class SimplyDatabaseCollection
    {
    }

    /// <summary>
    /// The sample company of examples/, made anew in a folder of its own on the local MariaDB
    /// </summary>
    internal static class SampleDatabase
    {
        public static string Create()
        {
            string folder = Path.Combine(Path.GetTempPath(), "simply-verify-" + Guid.NewGuid().ToString("N"));
            return SampleCompany.Create(folder);
        }

        public static object Scalar(string sql)
        {
            using (MySqlConnection connection = new MySqlConnection("Server=127.0.0.1;Port=3306;Database=Simply;User Id=enterprise;Password=enterprise"))
            {
                connection.Open();
                return new MySqlCommand(sql, connection).ExecuteScalar();
            }
        }

        public static long Count(string sql)
        {
            return Convert.ToInt64(Scalar(sql));
        }

        /// <summary>
        /// Runs the verifier as a program of its own (it reads its reference schemas beside its executable)
        /// </summary>
        public static int RunProgram(params string[] args)
        {
            string exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SimplyConversionVerification.exe");
            ProcessStartInfo start = new ProcessStartInfo("mono", "\"" + exe + "\" " + string.Join(" ", args));
            start.UseShellExecute = false;
            start.EnvironmentVariables["MONO_IOMAP"] = "all";
            using (Process process = Process.Start(start))
            {
                process.WaitForExit();
                return process.ExitCode;
            }
        }

        public static DbEngine Engine(string saiPath)
        {
            return DbManager.Instance.GetDbEngine(saiPath, false);
        }

        public static SimplyVersionInfo Version(DbEngine dbEngine)
        {
            SimplyVersionInfo version = new SimplyVersionInfo();
            Assert.True(version.SetVersion(dbEngine));
            return version;
        }
    }
}
