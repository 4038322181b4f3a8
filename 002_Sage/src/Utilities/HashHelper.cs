/*
 * Produces MD5 digests of strings as lowercase hexadecimal, using either a shared hash instance or
 * one the caller supplies.
 */
using System;
using System.Text;
using System.Security.Cryptography;

namespace Sage.Utilities
{
    public static class HashHelper
    {
        public static MD5CryptoServiceProvider DefaultMD5 = new MD5CryptoServiceProvider();
        public static Encoding DefaultEncoding = Encoding.ASCII;

        public static string ComputeHash(string value)
        {
            MD5CryptoServiceProvider md5 = DefaultMD5;
            // The shared instance is locked because a hash object must not be used by two threads
            // at once. Callers passing their own instance must coordinate it themselves.
            lock (md5)
            {
                return ComputeHash(md5, DefaultEncoding, value);
            }
        }

        public static string ComputeHash(MD5CryptoServiceProvider md5, Encoding encoding, string value)
        {
            byte[] bytes = md5.ComputeHash(encoding.GetBytes(value));
            string output = BitConverter.ToString(bytes);
            // BitConverter gives pairs such as "AB-01", and removing dashes and lowering gives
            // "ab01", so an MD5 digest yields 32 characters.
            return output.Replace("-", "").ToLower();
        }
    }
}
