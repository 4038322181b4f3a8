// Stand-in for the SData SDK (Sage.Common.Syndication): an SData URL
// (scheme://host/sdata/{application}/{contract}/{dataset}/{resource}...) with its format query.
using System;
using System.Collections.Generic;

namespace Sage.Common.Syndication
{
    public class SDataUri
    {
        private Uri _oUri;
        private MediaType _eFormat = MediaType.Atom;

        public SDataUri(Uri uri)
        {
            _oUri = uri;
        }

        /// <summary>The media type asked for; Atom, the default, adds no format to the query.</summary>
        public MediaType Format
        {
            get { return _eFormat; }
            set { _eFormat = value; }
        }

        public Uri Uri
        {
            get
            {
                if (_eFormat == MediaType.Atom)
                    return _oUri;
                UriBuilder builder = new UriBuilder(_oUri);
                string query = builder.Query.TrimStart('?');
                builder.Query = (query.Length > 0 ? query + "&" : string.Empty) + "format=" + _eFormat.ToString().ToLowerInvariant();
                return builder.Uri;
            }
        }

        /// <summary>The application segment after "sdata".</summary>
        public string Product
        {
            get { return GetSegment(1); }
        }

        public string Contract
        {
            get { return GetSegment(2); }
        }

        public string CompanyDataset
        {
            get { return GetSegment(3); }
        }

        private string GetSegment(int index)
        {
            List<string> segments = new List<string>(_oUri.AbsolutePath.Split(new char[] { '/' }, StringSplitOptions.RemoveEmptyEntries));
            int start = segments.FindIndex(delegate(string segment) { return string.Compare(segment, "sdata", true) == 0; });
            if (start < 0 || start + index >= segments.Count)
                return null;
            return Uri.UnescapeDataString(segments[start + index]);
        }
    }

    public static class UriQueryParser
    {
        /// <summary>Adds the name=value pairs of text, split at the separator, to options (values as written).</summary>
        public static void Parse(IDictionary<string, string> options, string text, string separator)
        {
            foreach (string pair in text.Split(new string[] { separator }, StringSplitOptions.RemoveEmptyEntries))
            {
                int index = pair.IndexOf('=');
                if (index <= 0)
                    continue;
                options[pair.Substring(0, index).Trim()] = pair.Substring(index + 1).Trim();
            }
        }
    }
}
