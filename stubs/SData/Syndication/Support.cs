// Stand-in for the SData SDK (Sage.Common.Syndication): W3C date-time text, the SDK's settings folder and
// the Scrambler of stored producer passwords.
using System;
using System.IO;
using System.Xml;

namespace Sage.Common.Syndication
{
    public class W3CDateTime
    {
        private DateTime _oDateTime;

        public W3CDateTime(DateTime dateTime)
        {
            _oDateTime = dateTime;
        }

        public DateTime DateTime
        {
            get { return _oDateTime; }
        }

        /// <summary>The time in UTC, e.g. 2009-05-01T13:20:00Z (no '+' that a query would turn into a space).</summary>
        public override string ToString()
        {
            return XmlConvert.ToString(_oDateTime.ToUniversalTime(), "yyyy-MM-ddTHH:mm:ssZ");
        }
    }

    public static class Configuration
    {
        /// <summary>The folder of the SDK's settings (its certificates folder sits in it).</summary>
        public static string SettingsFolder
        {
            get { return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "SData"); }
        }
    }

    public static class Scrambler
    {
        /// <summary>
        /// This stand-in keeps no scrambled passwords: credentials given to it are plain, and this returns
        /// them as given. It decodes no scrambled value.
        /// </summary>
        public static string Unscramble(string value)
        {
            return value;
        }
    }
}
