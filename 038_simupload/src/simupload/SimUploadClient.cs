/*
 * Uploads help-tracking data files to a SOAP web service and then closes its own form. The
 * constructor stores the folder, year and country. UploadFiles reads the current file number from
 * the user's registry, sends every other ctrackdata.NNN file in the folder through UploadAFile,
 * and resets HTDaysOff only when every upload succeeds. UploadAFile sends one file as a base64
 * string through the Service proxy's BeginSubmitLog, SubmitLogLine and EndSubmitLog calls, and
 * deletes it once they succeed.
 */
using System;
using System.Windows.Forms;
using System.Net;
using System.IO;
using Microsoft.Win32;

using LorriTo.Globals;

namespace simupload
{
    public class SimUploadClient : Form
    {
        /// <summary>
        /// Read once per process from the HelpDataServiceUrl app setting, falling back to the
        /// built-in address when that setting is absent.
        /// </summary>
        private static readonly string ServiceUrl = System.Configuration.ConfigurationManager.AppSettings["HelpDataServiceUrl"] ?? "http://update.helpdata.example/helpdatasubmitter/Service.asmx";
        private string m_HelpDataFilePath;
        private string m_SimplyYear;
        private string m_SimplyCountry;
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// All the work runs inside the constructor: the upload completes synchronously before
        /// Close is called.
        /// </summary>
        public SimUploadClient(string filePath, string year, string country)
        {
            m_HelpDataFilePath = filePath;
            m_SimplyYear = year;
            m_SimplyCountry = country;

            this.InitializeComponent();

            UploadFiles();
            Close();
        }

        private void UploadFiles()
        {            
            string relativePath = @"Software\Sage Software\#HKEYSIMPLYACCOUNTING#";

            // For year "2012" and country "1", the path ends in \2012\1 under the tag-replaced
            // product key.
            string ctrackDataKeyPath = SimplyConstants.ReplaceSimplyTags(relativePath) + "\\" + m_SimplyYear + "\\" + m_SimplyCountry;

            string ctrackFileName = "";
            short latestHelpFileNumber = 0;

            RegistryKey ctrackDataKey;
            // A missing key (OpenSubKey returns null), a missing value or a non-numeric number
            // throws here, and the method then ends without uploading anything. The key is opened
            // writable for the later SetValue.
            try
            {
                ctrackDataKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(ctrackDataKeyPath, true);
                ctrackFileName = (string)ctrackDataKey.GetValue("ctrackdata");
                latestHelpFileNumber = Int16.Parse(ctrackFileName);
            }
            catch (Exception)
            {
                return;
            }

            string fileNamePath = "";
            bool allFilesUploadedSuccessfully = true;

            // Extensions run from 000 to 999. The number named by ctrackdata is skipped and
            // missing files are ignored, so a folder with no files still counts as full success.
            for (short helpDataNumber = 0; helpDataNumber <= 999; helpDataNumber++)
            {
                if (helpDataNumber != latestHelpFileNumber)
                {
                    fileNamePath = m_HelpDataFilePath + @"\ctrackdata." + CreateHelpFileExt(helpDataNumber);
                    
                    if (File.Exists(fileNamePath))
                    {
                        bool uploadSuccess = UploadAFile(fileNamePath);
                        if (uploadSuccess == false)
                            allFilesUploadedSuccessfully = false;
                    }
                }
            }

            if (allFilesUploadedSuccessfully)
                ctrackDataKey.SetValue("HTDaysOff", "0");

            ctrackDataKey.Close();
        }

        /// <summary>
        /// Reads the whole file into memory and sends it as a single base64 line. The shared
        /// CookieContainer keeps server cookies across the three calls, which must run in this
        /// order.
        /// </summary>
        private bool UploadAFile(string helpFileFullName)
        {
            bool success = false;
            try
            {
                FileStream file = new FileStream(helpFileFullName, FileMode.Open, FileAccess.Read, FileShare.None);

                long size = file.Length;

                byte[] byteArray = new byte[size];

                file.Read(byteArray, 0, (int)size);

                string fileToSend = Convert.ToBase64String(byteArray);

                Service myService = new Service();

                myService.Url = ServiceUrl;

                myService.CookieContainer = new CookieContainer();

                if (myService.BeginSubmitLog())
                {
                    bool lineSubmitted = myService.SubmitLogLine(fileToSend);
                    // EndSubmitLog is called even when SubmitLogLine returns false, and success
                    // needs both calls to return true.
                    success = myService.EndSubmitLog() && lineSubmitted;
                }

                file.Close();
            }

            catch (Exception)
            {
                success = false;

            }

            finally
            {
                // The file is deleted only after a successful upload, so files that fail stay on
                // disk for a later run.
                if (success)
                    File.Delete(helpFileFullName);
            }

            return success;
        }

        /// <summary>
        /// Zero-pads the number to three digits: 7 gives "007", 42 gives "042" and 512 gives "512".
        /// Values outside 0 to 999 give an empty string.
        /// </summary>
        private string CreateHelpFileExt(short HelpFileExtNum)
        {
            string extensionNum = "";

            if (HelpFileExtNum < 0 || HelpFileExtNum > 999)
            {
                return extensionNum;
            }

            if (HelpFileExtNum >= 0 && HelpFileExtNum <= 9)
            {
                extensionNum = "00" + HelpFileExtNum;
                return extensionNum;
            }

            if (HelpFileExtNum >= 10 && HelpFileExtNum <= 99)
            {
                extensionNum = "0" + HelpFileExtNum;
                return extensionNum;
            }

            if (HelpFileExtNum >= 100 && HelpFileExtNum <= 999)
            {
                extensionNum = HelpFileExtNum.ToString();
                return extensionNum;
            }
            return extensionNum;
        }


        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Text = "Form1";
        }
    }
}
