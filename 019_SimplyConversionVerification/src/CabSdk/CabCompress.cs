/*
 * Wraps the cabinet SDK's FCI functions exposed through CabSdkInterop to write one cabinet at a
 * time from individual files. BeginCabFile creates the FCI context with this object's managed
 * callbacks for memory, file I/O, temp names and progress. AddFile stores files under a name
 * relative to the cabinet root, and FinishCabFile flushes and destroys the context. File handles
 * given to FCI are GCHandles to FileStreams converted to int, so the open, read, write, seek and
 * close callbacks all share that encoding. Placed-file and status callbacks are raised as the
 * OnFilePlaced and OnStatusEvent events.
 */
using System;
using System.Runtime.InteropServices;
using System.IO;
using System.Text;

namespace Simply.Conversion.Verification.CabSdk
{
    internal class CabCompress
    {
        #region Events

        public event OnCabCompressStatusEventHandler OnStatusEvent;

        public event OnCabCompressFilePlacedEventHandler OnFilePlaced;

        #endregion

        #region Enums

        /// <summary>
        /// Values line up with the status type codes FciStatus receives, which it casts directly
        /// into this enum.
        /// </summary>
        public enum CabStatusType
        {
            File = 0,
            Folder = 1,
            Cabinet = 2,
        }

        #endregion

        #region Constants

        /// <summary>
        /// C runtime open flags as FciOpen receives them in oflag; only CREAT, EXCL, TRUNC, WRONLY
        /// and RDWR are acted on.
        /// </summary>
        private const int _O_RDONLY = 0;
        private const int _O_WRONLY = 1;
        private const int _O_RDWR = 2;
        private const int _O_APPEND = 8;
        private const int _O_CREAT = 256;
        private const int _O_TRUNC = 512;
        private const int _O_EXCL = 1024;
        private const int _O_TEXT = 16384;
        private const int _O_BINARY = 32768;

        /// <summary>
        /// DOS attribute bits; FciGetOpenInfo passes through read-only, hidden, system and archive.
        /// </summary>
        private const uint A_NORMAL = 0x0000; /* Normal file - No read/write restrictions */
        private const uint A_RDONLY = 0x0001; /* Read only file */
        private const uint A_HIDDEN = 0x0002; /* Hidden file */
        private const uint A_SYSTEM = 0x0004; /* System file */
        private const uint A_SUBDIR = 0x0010; /* Subdirectory */
        private const uint A_ARCH = 0x0020; /* Archive file */

        #endregion

        #region Member variables

        private string m_cabFolder;
        private string m_cabName;
        /// <summary>
        /// FCI context handle; IntPtr.Zero means no cabinet is open, which BeginCabFile, AddFile
        /// and FinishCabFile all test.
        /// </summary>
        private IntPtr m_handle;

        /// <summary>
        /// Each callback delegate is held in a field for the object's lifetime, so the garbage
        /// collector cannot collect it while native code still holds its function pointer.
        /// </summary>
        private CabSdkInterop.FNFCIALLOC m_fciAlloc;
        private CabSdkInterop.FNFCIFREE m_fciFree;
        private CabSdkInterop.FNFCIOPEN m_fciOpen;
        private CabSdkInterop.FNFCIREAD m_fciRead;
        private CabSdkInterop.FNFCIWRITE m_fciWrite;
        private CabSdkInterop.FNFCICLOSE m_fciClose;
        private CabSdkInterop.FNFCISEEK m_fciSeek;
        private CabSdkInterop.FNFCIDELETE m_fciDelete;
        private CabSdkInterop.FNFCIGETNEXTCABINET m_fciGetNextCabinet;
        private CabSdkInterop.FNFCIFILEPLACED m_fciFilePlaced;
        private CabSdkInterop.FNFCIGETOPENINFO m_fciGetOpenInfo;
        private CabSdkInterop.FNFCISTATUS m_fciStatus;
        private CabSdkInterop.FNFCIGETTEMPFILE m_fciGetTempFile;

        #endregion

        #region Constructors and Destructors

        public CabCompress()
        {
            Handle = IntPtr.Zero;
        }

        #endregion

        #region Properties

        private string CabFolder
        {
            get { return m_cabFolder; }
            set { m_cabFolder = value; }
        }

        private string CabName
        {
            get { return m_cabName; }
            set { m_cabName = value; }
        }

        private IntPtr Handle
        {
            get { return m_handle; }
            set { m_handle = value; }
        }

        /// <summary>
        /// Created on first use and then reused, so every native call gets the same delegate
        /// instance that the field keeps alive.
        /// </summary>
        private CabSdkInterop.FNFCIALLOC FnFciAlloc
        {
            get
            {
                if (m_fciAlloc == null)
                {
                    m_fciAlloc = new CabSdkInterop.FNFCIALLOC(FciAlloc);
                }
                return m_fciAlloc;
            }
        }

        private CabSdkInterop.FNFCIFREE FnFciFree
        {
            get
            {
                if (m_fciFree == null)
                {
                    m_fciFree = new CabSdkInterop.FNFCIFREE(FciFree);
                }
                return m_fciFree;
            }
        }

        private CabSdkInterop.FNFCIOPEN FnFciOpen
        {
            get
            {
                if (m_fciOpen == null)
                {
                    m_fciOpen = new CabSdkInterop.FNFCIOPEN(FciOpen);
                }
                return m_fciOpen;
            }
        }

        private CabSdkInterop.FNFCIREAD FnFciRead
        {
            get
            {
                if (m_fciRead == null)
                {
                    m_fciRead = new CabSdkInterop.FNFCIREAD(FciRead);
                }
                return m_fciRead;
            }
        }

        private CabSdkInterop.FNFCIWRITE FnFciWrite
        {
            get
            {
                if (m_fciWrite == null)
                {
                    m_fciWrite = new CabSdkInterop.FNFCIWRITE(FciWrite);
                }
                return m_fciWrite;
            }
        }

        private CabSdkInterop.FNFCICLOSE FnFciClose
        {
            get
            {
                if (m_fciClose == null)
                {
                    m_fciClose = new CabSdkInterop.FNFCICLOSE(FciClose);
                }
                return m_fciClose;
            }
        }

        private CabSdkInterop.FNFCISEEK FnFciSeek
        {
            get
            {
                if (m_fciSeek == null)
                {
                    m_fciSeek = new CabSdkInterop.FNFCISEEK(FciSeek);
                }
                return m_fciSeek;
            }
        }

        private CabSdkInterop.FNFCIDELETE FnFciDelete
        {
            get
            {
                if (m_fciDelete == null)
                {
                    m_fciDelete = new CabSdkInterop.FNFCIDELETE(FciDelete);
                }
                return m_fciDelete;
            }
        }

        private CabSdkInterop.FNFCIGETNEXTCABINET FnFciGetNextCabinet
        {
            get
            {
                if (m_fciGetNextCabinet == null)
                {
                    m_fciGetNextCabinet = new CabSdkInterop.FNFCIGETNEXTCABINET(FciGetNextCabinet);
                }
                return m_fciGetNextCabinet;
            }
        }

        private CabSdkInterop.FNFCIFILEPLACED FnFciFilePlaced
        {
            get
            {
                if (m_fciFilePlaced == null)
                {
                    m_fciFilePlaced = new CabSdkInterop.FNFCIFILEPLACED(FciFilePlaced);
                }
                return m_fciFilePlaced;
            }
        }

        private CabSdkInterop.FNFCIGETOPENINFO FnFciGetOpenInfo
        {
            get
            {
                if (m_fciGetOpenInfo == null)
                {
                    m_fciGetOpenInfo = new CabSdkInterop.FNFCIGETOPENINFO(FciGetOpenInfo);
                }
                return m_fciGetOpenInfo;
            }
        }

        private CabSdkInterop.FNFCISTATUS FnFciStatus
        {
            get
            {
                if (m_fciStatus == null)
                {
                    m_fciStatus = new CabSdkInterop.FNFCISTATUS(FciStatus);
                }
                return m_fciStatus;
            }
        }

        private CabSdkInterop.FNFCIGETTEMPFILE FnFciGetTempFile
        {
            get
            {
                if (m_fciGetTempFile == null)
                {
                    m_fciGetTempFile = new CabSdkInterop.FNFCIGETTEMPFILE(FciGetTempFile);
                }
                return m_fciGetTempFile;
            }
        }

        #endregion

        #region Methods

        public bool BeginCabFile(string cabFolder, string cabName)
        {
            // Only one cabinet per instance at a time; a second call before FinishCabFile fails.
            if (Handle != IntPtr.Zero)
            {
                return false;
            }

            // Set before the CCAB is filled because GetNextName reads CabName.
            CabFolder = cabFolder;
            CabName = cabName;

            CabSdkInterop.ERF erf = new CabSdkInterop.ERF();
            CabSdkInterop.CCAB ccab = new CabSdkInterop.CCAB();

            // cb caps the cabinet size in bytes, and cbFolderThresh sets the size at which FCI
            // starts a new folder; no reserved areas are requested.
            ccab.cb = 1000000000;
            ccab.cbFolderThresh = 900000;
            ccab.cbReserveCFData = 0;
            ccab.cbReserveCFFolder = 0;
            ccab.cbReserveCFHeader = 0;
            // With iCab at 1, GetNextName returns CabName unchanged for the first cabinet.
            ccab.iCab = 1;
            ccab.iDisk = 0;
            ccab.setID = (ushort)12345;
            ccab.szDisk = "Simply";
            ccab.szCabPath = cabFolder;
            ccab.szCab = GetNextName(ccab.iCab);
            ccab.fFailOnIncompressible = 0;
            IntPtr pvUser = new IntPtr();

            Handle = CabSdkInterop.FciCreate(erf, FnFciFilePlaced, FnFciAlloc, FnFciFree, FnFciOpen,
                FnFciRead, FnFciWrite, FnFciClose, FnFciSeek, FnFciDelete, FnFciGetTempFile, ccab, pvUser);

            // A zero handle from FciCreate means failure and leaves the object ready for another
            // BeginCabFile.
            return Handle != IntPtr.Zero;
        }

        public void FinishCabFile()
        {
            if (Handle != IntPtr.Zero)
            {
                // Flush and destroy both run before the check, so the context is released and
                // Handle reset even when the flush fails; only then is the exception thrown.
                bool flushed = CabSdkInterop.FCIFlushCabinet(Handle, false, FnFciGetNextCabinet, FnFciStatus);
                CabSdkInterop.FCIDestroy(Handle);
                Handle = IntPtr.Zero;
                if (!flushed)
                {
                    throw new IOException("The cabinet " + CabFolder + CabName + " could not be written.");
                }
            }
        }

        public bool AddFile(string fileName, string relativePath)
        {
            if (Handle == IntPtr.Zero)
            {
                return false;
            }

            string name = Path.GetFileName(fileName);
            // A null or empty relative path stores the file at the cabinet root; otherwise sub\a
            // and data.dat become sub\a\data.dat.
            if (relativePath != null && relativePath.Length > 0)
            {
                name = relativePath + Path.DirectorySeparatorChar + name;
            }

            if (!CabSdkInterop.FciAddFile(Handle, fileName, name, false, FnFciGetNextCabinet, FnFciStatus, FnFciGetOpenInfo, 1))
            {
                // A failed add closes the cabinet at once, so later AddFile calls fail and the
                // caller's own FinishCabFile does nothing; this call can throw if the flush also
                // fails.
                FinishCabFile();
                return false;
            }
            return true;
        }

        private IntPtr FciAlloc(uint cb)
        {
            try
            {
                // Allocation failures are turned into a zero pointer so no exception crosses back
                // into native code.
                return Marshal.AllocHGlobal((int)cb);
            }
            catch (Exception)
            {
                return IntPtr.Zero;
            }
        }

        private void FciFree(IntPtr memory)
        {
            try
            {
                Marshal.FreeHGlobal(memory);
            }
            catch (Exception)
            {
            }
        }

        private int FciOpen(string szFile, int oflag, int pmode, ref int err, IntPtr pv)
        {
            int ret = -1;
            try
            {
                FileMode mode;

                // CREAT with EXCL gives CreateNew, CREAT otherwise gives Create, TRUNC alone gives
                // Truncate, and neither gives Open. E.g. CREAT|RDWR|BINARY (256|2|32768) gives
                // Create with ReadWrite.
                if ((oflag & _O_CREAT) != 0)
                {
                    if ((oflag & _O_EXCL) != 0)
                    {
                        mode = FileMode.CreateNew;
                    }
                    else if ((oflag & _O_TRUNC) != 0)
                    {
                        mode = FileMode.Create;
                    }
                    else
                    {
                        mode = FileMode.Create;
                    }
                }
                else if ((oflag & _O_TRUNC) != 0)
                {
                    mode = FileMode.Truncate;
                }
                else
                {
                    mode = FileMode.Open;
                }

                FileAccess access;

                // WRONLY is tested before RDWR; RDONLY is zero, so an oflag with neither bit opens
                // for reading.
                if ((oflag & _O_WRONLY) != 0)
                {
                    access = FileAccess.Write;
                }
                else if ((oflag & _O_RDWR) != 0)
                {
                    access = FileAccess.ReadWrite;
                }
                else
                {
                    access = FileAccess.Read;
                }

                // note 'share' is ignored
                FileStream stream = File.Open(szFile, mode, access);

                // The GCHandle keeps the stream alive, and its pointer converted to int becomes
                // the handle FCI passes back to the read, write, seek and close callbacks;
                // FciClose frees it.
                ret = (int)(IntPtr)GCHandle.Alloc(stream);
            }
            catch (IOException)
            {
            }
            // -1 is returned when File.Open throws IOException.
            return ret;
        }

        private uint FciRead(int hf, byte[] memory, uint cb, ref int err, IntPtr pv)
        {
            uint ret;
            try
            {
                GCHandle gch = (GCHandle)(IntPtr)hf;
                FileStream stream = (FileStream)gch.Target;
                // Returns the number of bytes actually read, which can be less than cb at end of
                // file, or 0 on IOException.
                int count = stream.Read(memory, 0, (int)cb);
                ret = (uint)count;
            }
            catch (IOException)
            {
                ret = 0;
            }
            return ret;
        }

        private uint FciWrite(int hf, byte[] memory, uint cb, ref int err, IntPtr pv)
        {
            uint ret;
            try
            {
                // A zero-length write skips the stream and still reports cb, i.e. 0.
                if (cb > 0)
                {
                    GCHandle gch = (GCHandle)(IntPtr)hf;
                    FileStream stream = (FileStream)gch.Target;
                    stream.Write(memory, 0, (int)cb);
                }
                // Success is reported as the full requested count cb.
                ret = cb;
            }
            catch (IOException)
            {
                ret = 0;
            }
            return ret;
        }

        private int FciClose(int hf, ref int err, IntPtr pv)
        {
            // -1 is the failed-open value, so there is no GCHandle to free.
            if (hf == -1)
            {
                return 0;
            }
            // The finally block frees the GCHandle whether Close succeeded or not, so a handle
            // must not be used after this call.
            try
            {
                GCHandle gch = (GCHandle)(IntPtr)hf;
                FileStream stream = (FileStream)gch.Target;
                stream.Close();
                return 0;
            }
            catch (IOException)
            {
                return -1;
            }
            finally
            {
                ((GCHandle)(IntPtr)hf).Free();
            }
        }

        private int FciSeek(int hf, int dist, int seektype, ref int err, IntPtr pv)
        {
            int ret;
            try
            {
                GCHandle gch = (GCHandle)(IntPtr)hf;
                FileStream stream = (FileStream)gch.Target;
                // seektype is cast straight to SeekOrigin, so 0, 1 and 2 mean begin, current and
                // end; the new position is returned, or -1 on IOException.
                ret = (int)(stream.Seek(dist, (SeekOrigin)seektype));
            }
            catch (IOException)
            {
                ret = -1;
            }
            return ret;
        }

        private int FciDelete(string szFile, ref int err, IntPtr pv)
        {
            try
            {
                File.Delete(szFile);
                // 0 reports the file deleted and -1 a failure.
                return 0;
            }
            catch (IOException)
            {
                return -1;
            }
        }

        private bool FciGetNextCabinet(CabSdkInterop.CCAB ccab, uint cbPrevCab, IntPtr pv)
        {
            // Each further cabinet number gets its own name from GetNextName; returning true lets
            // FCI continue.
            ccab.szCab = GetNextName(ccab.iCab);
            return true;
        }

        /// <summary>
        /// Called for each file FCI places in the cabinet, with a continuation flag for a file
        /// spread over cabinets; returning 0 lets FCI carry on.
        /// </summary>
        private int FciFilePlaced(CabSdkInterop.CCAB ccab, string szFile, int cbFile, bool fContinuation, IntPtr pv)
        {
            if (OnFilePlaced != null)
            {
                // Fire an event we've just stored a file
                CabCompressFilePlacedEventArgs args =
                    new CabCompressFilePlacedEventArgs();

                args.FileName = szFile;
                args.FileSize = cbFile;
                args.Continuation = fContinuation;

                OnFilePlaced(args);
            }
            return 0;
        }

        private int FciGetOpenInfo(string szName, ref ushort date, ref ushort time, ref ushort attribs, ref int err, IntPtr pv)
        {
            int ret = -1;
            try
            {
                FileAttributes fa = File.GetAttributes(szName);
                DateTime lastModified = File.GetLastWriteTime(szName);

                // Only read-only, archive, hidden and system bits survive the mask; other
                // FileAttributes bits are dropped.
                ushort attributes = (ushort)(
                    A_RDONLY | A_ARCH | A_HIDDEN | A_SYSTEM);
                attribs = (ushort)((ushort)fa & attributes);

                // Packs the last write time into DOS date format: year offset from 1980 in bits 9
                // to 15, month in 5 to 8, day in 0 to 4.
                date = (ushort)(((lastModified.Year - 1980) << 9) |
                    (lastModified.Month << 5) | lastModified.Day);

                // DOS time keeps two-second steps: 14:30:45 gives 14<<11 | 30<<5 | 22 = 28672 +
                // 960 + 22 = 29654.
                time = (ushort)((lastModified.Hour << 11) |
                    (lastModified.Minute << 5) |
                    (lastModified.Second >> 1));

                // The open stream is handed back as a GCHandle int like FciOpen's, for FCI to
                // close through FciClose; any exception leaves -1.
                FileStream stream = File.Open(szName, FileMode.Open, FileAccess.Read);
                ret = (int)(IntPtr)GCHandle.Alloc(stream);
            }
            catch (Exception)
            {
            }
            return ret;
        }

        private int FciStatus(uint typeStatus, uint cb1, uint cb2, IntPtr pv)
        {
            if (OnStatusEvent != null)
            {
                // Fire an event we have a new status
                CabCompressStatusEventArgs args =
                    new CabCompressStatusEventArgs();

                // Cb1 and Cb2 are passed through as FCI gives them; their meaning depends on the
                // status type.
                args.StatusType = (CabStatusType)typeStatus;
                args.Cb1 = cb1;
                args.Cb2 = cb2;

                OnStatusEvent(args);
            }
            return 0;
        }

        private bool FciGetTempFile(IntPtr szTempFile, int cbTempName, IntPtr pv)
        {
            // Random names under the temp path are drawn until one does not exist.
            string tempFile = Path.GetTempPath() + Path.GetRandomFileName();
            while (File.Exists(tempFile))
            {
                tempFile = Path.GetTempPath() + Path.GetRandomFileName();
            }
            // The name must be shorter than cbTempName so the terminating zero byte written after
            // it still fits; otherwise false is returned and nothing is written.
            if (tempFile.Length > 0 && tempFile.Length < cbTempName)
            {
                // ASCII encoding gives one byte per character, so b.Length equals tempFile.Length.
                byte[] b = Encoding.ASCII.GetBytes(tempFile);
                Marshal.Copy(b, 0, szTempFile, b.Length);
                Marshal.WriteByte(szTempFile, b.Length, 0);
                return true;
            }
            return false;
        }

        private string GetNextName(int index)
        {
            // Index 1 or less keeps CabName; higher indexes go before the extension, e.g.
            // backup.cab and index 2 give backup2.cab.
            if (index <= 1)
            {
                return CabName;
            }
            else
            {
                return Path.GetFileNameWithoutExtension(CabName) + index.ToString() + Path.GetExtension(CabName);
            }
        }
        #endregion

        #region Nested Classes

        /// <summary>
        /// Carries FciStatus values to OnStatusEvent subscribers.
        /// </summary>
        public class CabCompressStatusEventArgs : EventArgs
        {
            private CabStatusType m_statusType;
            private uint m_cb1;
            private uint m_cb2;

            public CabStatusType StatusType
            {
                get { return m_statusType; }
                set { m_statusType = value; }
            }

            public uint Cb1
            {
                get { return m_cb1; }
                set { m_cb1 = value; }
            }

            public uint Cb2
            {
                get { return m_cb2; }
                set { m_cb2 = value; }
            }
        }

        /// <summary>
        /// Carries the placed file's name, size and continuation flag to OnFilePlaced subscribers;
        /// unlike the status args, it does not derive from EventArgs.
        /// </summary>
        public class CabCompressFilePlacedEventArgs
        {
            private string m_fileName;
            private int m_fileSize;
            private bool m_continuation;

            public string FileName
            {
                get { return m_fileName; }
                set { m_fileName = value; }
            }

            public int FileSize
            {
                get { return m_fileSize; }
                set { m_fileSize = value; }
            }

            public bool Continuation
            {
                get { return m_continuation; }
                set { m_continuation = value; }
            }
        }

        #endregion

        #region Delegates

        public delegate void OnCabCompressStatusEventHandler(CabCompressStatusEventArgs eventArgs);
        public delegate void OnCabCompressFilePlacedEventHandler(CabCompressFilePlacedEventArgs eventArgs);

        #endregion
    }
}
