namespace Simply.TroubleshootTool
{
   using System.IO;
   using System.Windows.Forms;
   using Microsoft.Win32;

   /// <summary>
   /// Browser security settings for the tool.
   /// </summary>
   public static class Security
   {
      private const string LOCKDOWNKEY =
         @"Software\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_LOCALMACHINE_LOCKDOWN";

      /// <summary>
      /// The pages are built on this machine (WebBrowser.DocumentText); lets the web browser
      /// control run their script for this program rather than block it as local content.
      /// When script still can't run, the form shows its own controls (no script mode).
      /// </summary>
      public static void SetSecurity()
      {
         string exeName = Path.GetFileName(Application.ExecutablePath);
         using (RegistryKey key = Registry.CurrentUser.CreateSubKey(LOCKDOWNKEY))
         {
            key.SetValue(exeName, 0, RegistryValueKind.DWord);
         }
      }
   }
}
