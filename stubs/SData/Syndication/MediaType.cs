// Stand-in for the SData SDK (Sage.Common.Syndication): media types and their HTTP content-type names.
using System;
using System.Text;

namespace Sage.Common.Syndication
{
    public enum MediaType
    {
        Atom,
        Xml,
        Text
    }

    public enum TextEncoding
    {
        Utf8,
        Unicode,
        Ascii
    }

    public static class MediaTypeNames
    {
        public static string GetMediaType(MediaType mediaType)
        {
            switch (mediaType)
            {
                case MediaType.Xml:
                    return "application/xml";
                case MediaType.Text:
                    return "text/plain";
                default:
                    return "application/atom+xml";
            }
        }

        public static bool TryGetMediaType(string contentType, out MediaType mediaType)
        {
            mediaType = MediaType.Atom;
            if (string.IsNullOrEmpty(contentType))
                return false;

            string name = contentType.Split(';')[0].Trim().ToLowerInvariant();
            switch (name)
            {
                case "application/atom+xml":
                    mediaType = MediaType.Atom;
                    return true;
                case "application/xml":
                case "text/xml":
                    mediaType = MediaType.Xml;
                    return true;
                case "text/plain":
                    mediaType = MediaType.Text;
                    return true;
            }
            return false;
        }

        internal static Encoding GetEncoding(TextEncoding encoding)
        {
            switch (encoding)
            {
                case TextEncoding.Unicode:
                    return Encoding.Unicode;
                case TextEncoding.Ascii:
                    return Encoding.ASCII;
                default:
                    return new UTF8Encoding(false);
            }
        }
    }
}
