// Stand-in for CabSdkInterop, the declarations of the Windows cabinet.dll FCI functions, structures and
// callback types. Windows DLLs are not to be had here: FciCreate / FciAddFile / FCIFlushCabinet / FCIDestroy
// are written in managed code and build a single-folder cabinet in the MS-CAB format, compressed with
// MSZIP ("CK" + deflate per 32 KB block), reading the sources and writing the cabinet through the
// caller's callbacks as cabinet.dll does.
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using System.Runtime.InteropServices;
using System.Text;

namespace Simply.Conversion.Verification.CabSdk
{
    public static class CabSdkInterop
    {
        public const int tcompTYPE_NONE = 0;
        public const int tcompTYPE_MSZIP = 1;
        public const uint statusFile = 0;
        public const uint statusFolder = 1;
        public const uint statusCabinet = 2;

        private const int CB_MAX_CHUNK = 32768;
        private const int _O_WRONLY = 1;
        private const int _O_CREAT = 256;
        private const int _O_TRUNC = 512;
        private const int _O_BINARY = 32768;
        private const int _S_IREAD = 256;
        private const int _S_IWRITE = 128;

        [StructLayout(LayoutKind.Sequential)]
        public class ERF
        {
            public int erfOper;
            public int erfType;
            public int fError;
        }

        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
        public class CCAB
        {
            public int cb;
            public int cbFolderThresh;
            public int cbReserveCFHeader;
            public int cbReserveCFFolder;
            public int cbReserveCFData;
            public int iCab;
            public int iDisk;
            public int fFailOnIncompressible;
            public ushort setID;
            public string szDisk;
            public string szCab;
            public string szCabPath;
        }

        public delegate IntPtr FNFCIALLOC(uint cb);
        public delegate void FNFCIFREE(IntPtr memory);
        public delegate int FNFCIOPEN(string szFile, int oflag, int pmode, ref int err, IntPtr pv);
        public delegate uint FNFCIREAD(int hf, byte[] memory, uint cb, ref int err, IntPtr pv);
        public delegate uint FNFCIWRITE(int hf, byte[] memory, uint cb, ref int err, IntPtr pv);
        public delegate int FNFCICLOSE(int hf, ref int err, IntPtr pv);
        public delegate int FNFCISEEK(int hf, int dist, int seektype, ref int err, IntPtr pv);
        public delegate int FNFCIDELETE(string szFile, ref int err, IntPtr pv);
        public delegate bool FNFCIGETNEXTCABINET(CCAB ccab, uint cbPrevCab, IntPtr pv);
        public delegate int FNFCIFILEPLACED(CCAB ccab, string szFile, int cbFile, bool fContinuation, IntPtr pv);
        public delegate int FNFCIGETOPENINFO(string szName, ref ushort date, ref ushort time, ref ushort attribs, ref int err, IntPtr pv);
        public delegate int FNFCISTATUS(uint typeStatus, uint cb1, uint cb2, IntPtr pv);
        public delegate bool FNFCIGETTEMPFILE(IntPtr szTempFile, int cbTempName, IntPtr pv);

        private class CabFile
        {
            public string Name;
            public uint Size;
            public uint FolderOffset;
            public ushort Date;
            public ushort Time;
            public ushort Attribs;
        }

        private class Context
        {
            public ERF Erf;
            public CCAB Ccab;
            public IntPtr Pv;
            public FNFCIFILEPLACED FilePlaced;
            public FNFCIOPEN Open;
            public FNFCIREAD Read;
            public FNFCIWRITE Write;
            public FNFCICLOSE Close;
            public int TypeCompress = tcompTYPE_MSZIP;
            public List<CabFile> Files = new List<CabFile>();
            public List<byte[]> DataBlocks = new List<byte[]>();
            public MemoryStream Pending = new MemoryStream();
            public uint FolderSize;
        }

        private static readonly Dictionary<IntPtr, Context> s_contexts = new Dictionary<IntPtr, Context>();
        private static int s_nextHandle = 0;

        public static IntPtr FciCreate(ERF erf, FNFCIFILEPLACED fnFilePlaced, FNFCIALLOC fnAlloc, FNFCIFREE fnFree,
            FNFCIOPEN fnOpen, FNFCIREAD fnRead, FNFCIWRITE fnWrite, FNFCICLOSE fnClose, FNFCISEEK fnSeek,
            FNFCIDELETE fnDelete, FNFCIGETTEMPFILE fnTempFile, CCAB ccab, IntPtr pv)
        {
            Context context = new Context();
            context.Erf = erf;
            context.Ccab = ccab;
            context.Pv = pv;
            context.FilePlaced = fnFilePlaced;
            context.Open = fnOpen;
            context.Read = fnRead;
            context.Write = fnWrite;
            context.Close = fnClose;
            lock (s_contexts)
            {
                IntPtr handle = new IntPtr(++s_nextHandle);
                s_contexts.Add(handle, context);
                return handle;
            }
        }

        public static bool FciAddFile(IntPtr hfci, string pszSourceFile, string pszFileName, bool fExecute,
            FNFCIGETNEXTCABINET fnGetNextCab, FNFCISTATUS fnStatus, FNFCIGETOPENINFO fnOpenInfo, int typeCompress)
        {
            Context context = GetContext(hfci);
            if (context == null)
            {
                return false;
            }

            ushort date = 0, time = 0, attribs = 0;
            int err = 0;
            int hf = fnOpenInfo(pszSourceFile, ref date, ref time, ref attribs, ref err, context.Pv);
            if (hf == -1)
            {
                return Fail(context, 1, err);
            }

            CabFile file = new CabFile();
            file.Name = pszFileName;
            file.FolderOffset = context.FolderSize;
            file.Date = date;
            file.Time = time;
            file.Attribs = attribs;
            context.TypeCompress = typeCompress;

            byte[] buffer = new byte[CB_MAX_CHUNK];
            uint read;
            while ((read = context.Read(hf, buffer, (uint)buffer.Length, ref err, context.Pv)) > 0)
            {
                context.Pending.Write(buffer, 0, (int)read);
                file.Size += read;
                FlushBlocks(context, false);
            }
            context.Close(hf, ref err, context.Pv);

            context.FolderSize += file.Size;
            context.Files.Add(file);
            if (context.FilePlaced != null)
            {
                context.FilePlaced(context.Ccab, file.Name, (int)file.Size, false, context.Pv);
            }
            if (fnStatus != null)
            {
                fnStatus(statusFile, file.Size, file.Size, context.Pv);
            }
            return true;
        }

        public static bool FCIFlushCabinet(IntPtr hfci, bool fGetNextCab, FNFCIGETNEXTCABINET fnGetNextCab, FNFCISTATUS fnStatus)
        {
            Context context = GetContext(hfci);
            if (context == null)
            {
                return false;
            }
            FlushBlocks(context, true);

            byte[] cabinet = BuildCabinet(context);
            string path = (context.Ccab.szCabPath ?? "") + context.Ccab.szCab;
            int err = 0;
            int hf = context.Open(path, _O_CREAT | _O_TRUNC | _O_WRONLY | _O_BINARY, _S_IREAD | _S_IWRITE, ref err, context.Pv);
            if (hf == -1)
            {
                return Fail(context, 1, err);
            }
            uint written = context.Write(hf, cabinet, (uint)cabinet.Length, ref err, context.Pv);
            context.Close(hf, ref err, context.Pv);
            if (written != cabinet.Length)
            {
                return Fail(context, 3, err);
            }
            if (fnStatus != null)
            {
                fnStatus(statusCabinet, (uint)cabinet.Length, (uint)cabinet.Length, context.Pv);
            }
            context.Files.Clear();
            context.DataBlocks.Clear();
            context.FolderSize = 0;
            return true;
        }

        public static bool FCIDestroy(IntPtr hfci)
        {
            lock (s_contexts)
            {
                return s_contexts.Remove(hfci);
            }
        }

        private static Context GetContext(IntPtr hfci)
        {
            lock (s_contexts)
            {
                Context context;
                return s_contexts.TryGetValue(hfci, out context) ? context : null;
            }
        }

        private static bool Fail(Context context, int oper, int err)
        {
            if (context.Erf != null)
            {
                context.Erf.erfOper = oper;
                context.Erf.erfType = err;
                context.Erf.fError = 1;
            }
            return false;
        }

        // Cut the pending uncompressed bytes into CFDATA blocks of 32 KB (the last one of the folder may be shorter).
        private static void FlushBlocks(Context context, bool final)
        {
            byte[] pending = context.Pending.ToArray();
            int offset = 0;
            while (pending.Length - offset >= CB_MAX_CHUNK || (final && pending.Length - offset > 0))
            {
                int count = Math.Min(CB_MAX_CHUNK, pending.Length - offset);
                context.DataBlocks.Add(BuildDataBlock(pending, offset, count, context.TypeCompress));
                offset += count;
            }
            context.Pending = new MemoryStream();
            context.Pending.Write(pending, offset, pending.Length - offset);
        }

        private static byte[] BuildDataBlock(byte[] data, int offset, int count, int typeCompress)
        {
            byte[] payload;
            if (typeCompress == tcompTYPE_MSZIP)
            {
                MemoryStream compressed = new MemoryStream();
                compressed.WriteByte((byte)'C');
                compressed.WriteByte((byte)'K');
                using (DeflateStream deflate = new DeflateStream(compressed, CompressionMode.Compress, true))
                {
                    deflate.Write(data, offset, count);
                }
                payload = compressed.ToArray();
            }
            else
            {
                payload = new byte[count];
                Buffer.BlockCopy(data, offset, payload, 0, count);
            }

            MemoryStream block = new MemoryStream();
            BinaryWriter writer = new BinaryWriter(block);
            writer.Write((uint)0);                 // csum: not computed
            writer.Write((ushort)payload.Length);  // cbData
            writer.Write((ushort)count);           // cbUncomp
            writer.Write(payload);
            writer.Flush();
            return block.ToArray();
        }

        private static byte[] BuildCabinet(Context context)
        {
            const int headerSize = 36;
            const int folderSize = 8;

            List<byte[]> fileEntries = new List<byte[]>();
            int filesSize = 0;
            foreach (CabFile file in context.Files)
            {
                MemoryStream entry = new MemoryStream();
                BinaryWriter writer = new BinaryWriter(entry);
                writer.Write(file.Size);
                writer.Write(file.FolderOffset);
                writer.Write((ushort)0);           // iFolder
                writer.Write(file.Date);
                writer.Write(file.Time);
                writer.Write(file.Attribs);
                writer.Write(Encoding.ASCII.GetBytes(file.Name.Replace('/', '\\')));
                writer.Write((byte)0);
                writer.Flush();
                fileEntries.Add(entry.ToArray());
                filesSize += (int)entry.Length;
            }
            int dataSize = 0;
            foreach (byte[] block in context.DataBlocks)
            {
                dataSize += block.Length;
            }

            uint coffFiles = headerSize + folderSize;
            uint coffCabStart = (uint)(coffFiles + filesSize);
            uint cbCabinet = (uint)(coffCabStart + dataSize);

            MemoryStream cabinet = new MemoryStream();
            BinaryWriter cab = new BinaryWriter(cabinet);
            // CFHEADER
            cab.Write(Encoding.ASCII.GetBytes("MSCF"));
            cab.Write((uint)0);
            cab.Write(cbCabinet);
            cab.Write((uint)0);
            cab.Write(coffFiles);
            cab.Write((uint)0);
            cab.Write((byte)3);                    // versionMinor
            cab.Write((byte)1);                    // versionMajor
            cab.Write((ushort)1);                  // cFolders
            cab.Write((ushort)context.Files.Count);
            cab.Write((ushort)0);                  // flags
            cab.Write(context.Ccab.setID);
            cab.Write((ushort)Math.Max(0, context.Ccab.iCab - 1));
            // CFFOLDER
            cab.Write(coffCabStart);
            cab.Write((ushort)context.DataBlocks.Count);
            cab.Write((ushort)context.TypeCompress);
            // CFFILE entries, then CFDATA blocks
            foreach (byte[] entry in fileEntries)
            {
                cab.Write(entry);
            }
            foreach (byte[] block in context.DataBlocks)
            {
                cab.Write(block);
            }
            cab.Flush();
            return cabinet.ToArray();
        }
    }
}
