/*
 * Persists one object of type T as gzip-compressed XML and reads it back, retrying while the file
 * is busy. Load and Save each try up to MaxAttempts times, half a second apart. Load gives
 * default(T) when the file is missing, empty, still inaccessible after all attempts, or fails to
 * deserialize. Save rethrows its last IOException.
 */
using System;
using System.Xml.Serialization;
using System.IO.Compression;
using System.IO;
using System.Threading;

namespace Sage.Utilities
{
    /// <summary>
    /// Saves given object to preserve state to a local file
    /// </summary>
    /// <remarks>
    /// Useful for storing objects that don't have long store requirements (ie cache items, etc)
    /// </remarks>
    public class FileSerialize<T>
    {
        /// <summary>
        /// With 500 ms pauses, ten attempts spend at most 4.5 seconds sleeping before giving up.
        /// </summary>
        private const int MaxAttempts = 10;

        public T Load(string filename)
        {
            bool retry = true;
            int attempts = 0;
            while (retry)
            {
                retry = false;

                // A missing file is not retried: retry stays false and the loop ends with
                // default(T).
                if (File.Exists(filename))
                {
                    try
                    {
                        Int64 size = 0;
                       
                        using (FileStream file = File.OpenRead(filename))
                        {
                            // Seeking to the end yields the length. A zero-length file also
                            // returns default(T) without retrying.
                            size = file.Seek(0, SeekOrigin.End);
                            file.Close();
                        }

                        if (size > 0)
                        {
                            using (FileStream stream = new FileStream(filename, FileMode.Open, FileAccess.Read))
                            {
                                using (GZipStream gZip = new GZipStream(stream, CompressionMode.Decompress))
                                {

                                    XmlSerializer serializer = new XmlSerializer(typeof(T));
                                    object o = serializer.Deserialize(gZip);
                                    T output = (T)o;
                                    return output;
                                }
                            }
                        }
                    }
                    catch (UnauthorizedAccessException)
                    {
                        //wait, try again
                        retry = true;
                    }
                    catch (IOException)
                    {
                        //wait, try again
                        retry = true;
                    }
                    catch (Exception ex)
                    {
                    }
                }

                // Counts failed attempts only, so the tenth access or IO failure stops the loop.
                // Any other exception, such as bad XML or gzip data, ends it at once with
                // default(T).
                if (retry && ++attempts >= MaxAttempts) { retry = false; }
                if (retry) { Thread.Sleep(500); }
            }
            
            
            return default(T);
        }

        public void Save(T o, string filename)
        {
            bool retry;
            int attempts = 0;
            do
            {
                retry = false;

                try
                {
                    // FileMode.Create replaces any existing content. The gzip stream is closed
                    // before the file, which completes the compressed data.
                    using (FileStream stream = new FileStream(filename, FileMode.Create, FileAccess.Write))
                    {
                        using (GZipStream gZip = new GZipStream(stream, CompressionMode.Compress))
                        {
                            XmlSerializer serializer = new XmlSerializer(typeof(T));
                            serializer.Serialize(gZip, o);
                        }
                    }
                }
                catch (IOException ex)
                {
                    // Only IOException is retried, and after the tenth failure it is rethrown.
                    // Other exceptions, such as UnauthorizedAccessException, propagate on the
                    // first try.
                    if (++attempts >= MaxAttempts) { throw; }
                    retry = true;
                    Thread.Sleep(500);
                }
            }
            while (retry);
        }
    }
}
