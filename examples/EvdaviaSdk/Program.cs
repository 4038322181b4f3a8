using System;
using System.Configuration;
using System.Data.Odbc;
using System.IO;
using System.Threading;
using Evdavia.NET;
using Evdavia.NET.Integration.SDK;
using Evdavia.NET.Interfaces;

namespace EvdaviaSdkExample
{
    /// <summary>
    /// The host's part: loads the partner library through the SDK, installs the repository file where
    /// the partner keeps its repository, then walks the repository through the SDK object model.
    /// </summary>
    static class Program
    {
        static void Main(string[] args)
        {
            string repositoryDb = ConfigurationManager.AppSettings["Repository"];
            AddSampleReports(repositoryDb, Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sample-reports.sql"));

            // The SDK reads LOAD.INI beside itself and loads the partner library it names.
            // The host hands the partner its session: the registered company, its edition and language.
            Integrator integrator = new Integrator();
            integrator.AddSessionVariable("@RegisteredCompanyName@", "Sample Company", false);
            integrator.AddSessionVariable("@SplashScreenAdv@", "0", false);
            integrator.AddSessionVariable("@SIMLANGUAGECODE@", "English", false);
            integrator.LoadLicenseIntegrationLibrary();
            Console.WriteLine("Integrator loaded {0} through LOAD.INI", integrator.Specifics.GetType().FullName);
            Console.WriteLine("  product: {0}, for {1} {2}", integrator.Specifics.WhiteLabelling.ProductName,
                integrator.Specifics.WhiteLabelling.IntegratedProductName, integrator.Specifics.WhiteLabelling.IntegratedProductVersion);
            Console.WriteLine("  registered to: {0}; database type: {1}", integrator.Specifics.Licensing.RegisteredCompanyName,
                (int)integrator.DatabaseConnectionDetails.ConnectionType);
            Console.WriteLine("  Report Manager licences: {0}; Administrator Tool licensed: {1}; OLAP licensed: {2}; trial days: {3}; trial days remaining: {4}",
                integrator.ReportManagerLicenses(), integrator.AdminToolLicense(), integrator.OLAPLicense(),
                integrator.TrialMechanismDays(), integrator.TrialDaysRemaining());
            try
            {
                integrator.SystemUser.User = "ann";
                integrator.Launcher.LaunchAdministratorTool();
            }
            catch (Exception ex)
            {
                Console.WriteLine("  Administrator Tool: {0}", ex.Message);
            }

            // The repository lives where the partner says; here its file names the database that holds it.
            string repositoryFile = Path.Combine(integrator.Specifics.Repository.Path, "evdavia.svd");
            Directory.CreateDirectory(integrator.Specifics.Repository.Path);
            File.WriteAllText(repositoryFile, repositoryDb);
            Console.WriteLine("Repository file {0}", repositoryFile);

            // "sm" or "tv": the host opens the Security Manager or the Tenant Viewer on this repository.
            if (args.Length > 0)
            {
                int tool = args[0] == "sm" ? integrator.Launcher.LaunchSecurityManager() : integrator.Launcher.LaunchTenantViewer();
                Console.WriteLine("Started {0}, process {1}; waiting until it is closed", args[0], tool);
                System.Diagnostics.Process.GetProcessById(tool).WaitForExit();
                return;
            }

            Evdavia.NET.Application application = new Evdavia.NET.Application();
            foreach (var variable in integrator.SessionVariables.Values)
                application.AddSessionVariable(variable.Name, variable.Value);
            Repository repository = (Repository)application.Repositories[0];
            repository.Logon("ann", "");
            Console.WriteLine("Security on: {0}; tenants: {1}", repository.IsSecurityOn(), repository.Tenants.Count);

            Report first = null;
            foreach (Folder folder in repository.Folders)
            {
                Console.WriteLine("Folder {0} {1}", folder.ID, folder.Name);
                foreach (Report report in folder.Reports)
                {
                    Console.WriteLine("  Report {0} {1}: {2}", report.ID, report.Name, report.Description);
                    foreach (Parameter parameter in report.Parameters)
                    {
                        Console.WriteLine("    Parameter {0} = {1} (ADO type {2}, lookup {3})", parameter.Name, parameter.DefaultValue,
                            parameter.DataType, parameter.HasLookup ? (parameter.IsDateLookup ? "date" : "list") : "none");
                    }
                    Evdavia.NET.Metadata.Report definition = new Evdavia.NET.Metadata.Metadata(repositoryDb, "").GetReport(int.Parse(report.ID));
                    Console.WriteLine("    SQL: {0}", definition.SQLStatement.FullStatement.Replace("\r\n", " "));
                    if (first == null) first = report;
                }
            }

            int requestID = first.LogRequest(1, "ann");
            Console.WriteLine("Queued request {0} for report {1}", requestID, first.Name);
            foreach (Request request in repository.PendingRequests)
            {
                Console.WriteLine("  pending: request {0} {1}, report {2}, by {3}, parameters {4}", request.ID, request.Name, request.ReportId,
                    request.UserName, request.ParameterString);
            }
            foreach (Parameter parameter in first.Parameters)
            {
                Console.WriteLine("  lookup of {0}: {1}", parameter.Name, string.Join(", ",
                    Array.ConvertAll(parameter.GetLookupData(), row => Convert.ToString(((object[])row)[0]))));
            }

            // Running a report starts the engine (here its stand-in, which notes what it was asked).
            int processID = first.Run();
            Console.WriteLine("Report {0} run by the engine, process {1}", first.ID, processID);
            Thread.Sleep(3000);
            string log = Path.Combine(integrator.CorePath, "BICore.log");
            if (File.Exists(log))
            {
                string[] lines = File.ReadAllLines(log);
                Console.WriteLine("  engine: {0}", lines[lines.Length - 1]);
            }

            // The code generator (032) writes the SDK calls a host program would make to run this report.
            Console.WriteLine("Generated code to run report {0}:", first.ID);
            Console.WriteLine(Evdavia.NET.Integration.Code.Generator.CSharp.SDKInstantiate());
            Console.WriteLine(Evdavia.NET.Integration.Code.Generator.CSharp.SDKRunReport(Convert.ToInt64(first.ID)));
            Console.WriteLine(Evdavia.NET.Integration.Code.Generator.CSharp.SDKRelease());
        }

        /// <summary>
        /// Adds the sample folders and reports to a repository that doesn't hold them yet.
        /// </summary>
        static void AddSampleReports(string repositoryDb, string sqlFile)
        {
            using (OdbcConnection conn = new OdbcConnection(repositoryDb))
            {
                conn.Open();
                OdbcCommand cmd = conn.CreateCommand();
                cmd.CommandText = "SELECT COUNT(*) FROM report WHERE name = ?";
                cmd.Parameters.Add(new OdbcParameter("name", "Requests by user"));
                if (Convert.ToInt32(cmd.ExecuteScalar()) > 0)
                    return;
                cmd.Parameters.Clear();
                string script = string.Join("\n", Array.FindAll(File.ReadAllLines(sqlFile), line => !line.StartsWith("--")));
                foreach (string statement in script.Split(new[] { ";\n" }, StringSplitOptions.RemoveEmptyEntries))
                {
                    if (statement.Trim() == "")
                        continue;
                    cmd.CommandText = statement;
                    cmd.ExecuteNonQuery();
                }
            }
        }
    }
}
