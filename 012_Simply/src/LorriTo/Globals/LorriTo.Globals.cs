/*
 * Holds country and language code constants plus static helpers that pick the product country,
 * read the user's language from the registry, set the UI culture and swap #...# placeholder tags
 * in strings and form controls. The country comes from an SDK override when one is set, otherwise
 * from an embedded resource, otherwise Canada. Registry paths are built from that country: the tag
 * is replaced first, then the year and the country code fill {0} and {1}. Calling
 * SetCountryCodeForSDK before any lookup therefore changes every later registry path.
 */
namespace LorriTo.Globals
{
   using System;
   using System.Windows.Forms;
   using Microsoft.Win32;
   using System.Globalization;
   using System.Threading;
   using System.Reflection;
   using System.IO;
   public class CountryCode
   {
      public const int CANADA = 1;
      public const int USA = 2;
      public const int FRCANADA = 3;
      public const int AUSTRALIA = 5;
      public const int INDIA = 6;
      public const int AFRICA = 7;
      public const int UNITEDKINGDOM = 8;
      public const int OTHERCOUNTRY = 9;
      public const int ASIA = 10;
   }

   public class LanguageCode
   {
      public const int English = 0;
      public const int Spanish = 1;
      public const int French  = 2;
   }

   public class SimplyConstants
   {
      public const string INTERNAL_MAJOR_VERSION = "19";

      /// <summary>
      /// For the USA code 2 this becomes HKEY_CURRENT_USER\Software\GarmeNo\Simply
      /// Accounting\2012\2 once ReplaceHkey and string.Format have run.
      /// </summary>
      public const string REGISTRY_LANGUAGE_KEY    = @"HKEY_CURRENT_USER\Software\GarmeNo\#HKEYSIMPLYACCOUNTING#\{0}\{1}";

      public const string REGISTRY_LOCAL_MACHINE_KEY = @"HKEY_LOCAL_MACHINE\SOFTWARE\GarmeNo\#HKEYSIMPLYACCOUNTING#\{0}\{1}";
      public const string REGISTRY_YEAR			  = "2012";
      public const string REGISTRY_LANGUAGE_VALUE = "Language";

      private const string CURRAPPDATAFOLDER = @"\#HKEYSIMPLYACCOUNTING#";
      /// <summary>
      /// -1 means no override, so passing -1 to SetCountryCodeForSDK makes GetCountryCode go back
      /// to the embedded resource.
      /// </summary>
      private static int  m_SDK_country = -1;

      /// <summary>
      /// Gets the country. Returns the code set for the SDK if any, otherwise
      /// the code read from the embedded simply.cty resource, or Canada when
      /// that resource is missing.
      /// </summary>
      /// <returns></returns>
      public static int GetCountryCode()
      {
         if (m_SDK_country != -1)
         {
            return m_SDK_country;
         }

         int countryCode = CountryCode.CANADA;

         Assembly execAssembly = System.Reflection.Assembly.GetExecutingAssembly();
         Stream theFileStream = null;

         // First make sure it exists
         string [] files = execAssembly.GetManifestResourceNames();
         // Every resource name is checked, so if several contain the name, the stream of the last
         // one is kept.
         foreach(string file in files)
         {
            if (file.Contains("simply.cty"))
            {
                theFileStream = execAssembly.GetManifestResourceStream(file);
            }
         }

         if (theFileStream == null)
            return countryCode;
         using (BinaryReader b = new BinaryReader(theFileStream))
         {
            // An empty resource leaves the Canada default in place, so the read never runs past
            // the end of the stream.
            if (b.PeekChar() != -1)
            {
               // The first four bytes of the resource are read as a little-endian Int32.
               countryCode = b.ReadInt32();
            }
         }

         return countryCode;
      }

      /// <summary>
      /// Sets the country to use instead of the one in the embedded resource.
      /// </summary>
      /// <param name="country">Country code, e.g. CountryCode.CANADA.</param>
      public static void SetCountryCodeForSDK(int country)
      {
         m_SDK_country = country;
      }

      /// <summary>
      /// Sets the culture. This needs to be done explicitly so the resource file
      /// is seen.
      /// </summary>
      public static void SetCulture()
      {
         // Only the UI culture changes, so resource lookups follow the language while number and
         // date formats keep the thread's existing culture.
         int language = GetLanguage();
         switch (language)
         {
            case LanguageCode.English:
               Thread.CurrentThread.CurrentUICulture = new CultureInfo("en");
               break;
            case LanguageCode.Spanish:
               Thread.CurrentThread.CurrentUICulture = new CultureInfo("es");
               break;
            case LanguageCode.French:
               Thread.CurrentThread.CurrentUICulture = new CultureInfo("fr");
               break;
            default:
               Thread.CurrentThread.CurrentUICulture = new CultureInfo("en");
               break;
         }       
      }

      public static int GetLanguage()
      {
         string  formatted = ReplaceHkey(REGISTRY_LANGUAGE_KEY, GetCountryCode());
         
         string  regKey = string.Format(formatted, REGISTRY_YEAR, GetCountryCode().ToString()); 
         // Registry.GetValue returns null when the key itself is missing and "0" when only the
         // value is missing, so both cases end up as English.
         object  objRead = Registry.GetValue(regKey, REGISTRY_LANGUAGE_VALUE, "0");

        // A value stored as a non-string type, such as a DWORD, or text that is not an integer
        // makes this line throw.
        return int.Parse((string)(objRead ?? "0"));
      }

      public static string GetLocalMachineRegistryKey()
      {
         string  formatted = ReplaceHkey(REGISTRY_LOCAL_MACHINE_KEY, GetCountryCode());
         string  regKey = string.Format(formatted, REGISTRY_YEAR, GetCountryCode().ToString());
         return regKey;
      }

      private static string ReplaceSimplyTagsHelper(string strToFix, int country)
      {
         // Without a '#' there is no tag to replace, so the string comes back unchanged.
         if (!strToFix.Contains("#")) return strToFix;

         strToFix = ReplaceHkey(strToFix, country);
         // Each tag is replaced exactly, including case and accents, so a tag spelled any other
         // way stays in the text.
         strToFix = strToFix.Replace("#Simply Accounting#", "LorriTo Accounting");
         strToFix = strToFix.Replace("#Simple Comptable#", "IxveRen Comptable");
         strToFix = strToFix.Replace("#Transaction Manager#", "Transaction Manager");
          strToFix = strToFix.Replace("#gestionnaire de transactions#", "gestionnaire de transactions");
          strToFix = strToFix.Replace("#Administrador de Transacción#", "Administrador de Transacción");

         return strToFix;
      }

      private static string ReplaceHkey(string strToFix, int country)
      {
          strToFix = strToFix.Replace("#HKEYSIMPLYACCOUNTING#", "Simply Accounting");
         return strToFix;
      }

      public static string ReplaceSimplyTags(string strToFix)
      {
         return ReplaceSimplyTagsHelper(strToFix, GetCountryCode());
      }

      public static void ReplaceAllSimplyTags(Form form)
      {
         form.Text = ReplaceSimplyTags(form.Text);
         ReplaceAllSimplyTags(form.Controls);
      }

      /// <summary>
      /// This recurses into each control's children, so tags inside nested panels and group boxes
      /// are replaced too.
      /// </summary>
      public static void ReplaceAllSimplyTags(Control.ControlCollection controls)
      {
         foreach (Control control in controls)
         {
            control.Text = ReplaceSimplyTags(control.Text);
            ReplaceAllSimplyTags(control.Controls);
         }
      }

      public static string GetCurrentAppFolder()
      {
         //get the application data or per-user data directory for Simply
         string appFolderTemplate = CURRAPPDATAFOLDER;
         // The result is the relative segment "\Simply Accounting" with a leading backslash, so
         // callers must add it to a base folder themselves.
         string appFolder         = ReplaceSimplyTags(appFolderTemplate);

         return appFolder;
      }
   }
}
