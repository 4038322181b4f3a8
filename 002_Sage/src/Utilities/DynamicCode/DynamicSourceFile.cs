/*
 * Builds a temporary text file that acts as the source document for IL emitted into a
 * ModuleBuilder, so a debugger can step through generated code line by line. Each WriteLine
 * appends one line to the file. For executable lines it also marks a sequence point on the given
 * ILGenerator pointing at that line. Instances register in a static list so DeleteAllFiles can
 * dispose each one and remove its file. After Dispose, WriteLine does nothing.
 */
using System;
using System.Diagnostics.SymbolStore;
using System.Collections.Generic;
using System.IO;
using System.Reflection.Emit;

namespace Sage.Utilities.DynamicCode
{
    public class DynamicSourceFile : IDisposable
    {
        private bool _bIsDisposed;
        private ISymbolWriter _oSymbolWriter;
        private ISymbolDocumentWriter _oSymbolDocumentWriter;
        private StreamWriter _oSymbolFile;
        private string _strSymbolPath;
        private int _iLine;
        private ModuleBuilder _oModule;
        private static List<DynamicSourceFile> _oFilesInUse;

        public DynamicSourceFile(ModuleBuilder moduleBuilder)
        {
            _oModule = moduleBuilder;
            _strSymbolPath = Path.GetTempFileName();
            // The module must have been created with symbol emission enabled, since the
            // constructor defines the document on its symbol writer.
            _oSymbolWriter = _oModule.GetSymWriter();
            _oSymbolDocumentWriter = _oSymbolWriter.DefineDocument(_strSymbolPath, Guid.Empty, Guid.Empty, Guid.Empty);

            AddToFilesInUse(this);
        }

        public ModuleBuilder Module
        {
            get { return _oModule; }
        }

        public ISymbolDocumentWriter SymbolDocumentWriter
        {
            get { return _oSymbolDocumentWriter; }
        }

        public void WriteLine(System.Reflection.Emit.ILGenerator ilGen, bool isExecutable, int iIndent, string format, params object[] args)
        {
            if (_bIsDisposed) { return; }
            string line = string.Format(format, args);

            // Line breaks become spaces so each call adds exactly one line and the counter stays
            // in step with the file.
            if (iIndent > 0) { line = new string(' ', iIndent) + line; }
            line = line.Replace('\n', ' ');
            line = line.Replace('\r', ' ');

            // Reopened in append mode and closed on every call, so the file is not held open
            // between calls.
            _oSymbolFile = new StreamWriter(_strSymbolPath, true);
            try
            {
                _iLine++;

                if (isExecutable)
                {
                    // For example, WriteLine(il, true, 4, "x = {0};", 5) writes "    x = 5;" and
                    // maps the next IL to columns 5 through 11 of that line.
                    ilGen.MarkSequencePoint(
                        _oSymbolDocumentWriter,
                        _iLine, iIndent + 1,
                        _iLine, line.Length + 1);
                }

                _oSymbolFile.WriteLine(line);
            }
            finally
            {
                _oSymbolFile.Close();
            }
        }

        public void Dispose()
        {
            if (_bIsDisposed) { return; }
            _bIsDisposed = true;

            try
            {
                if (File.Exists(_strSymbolPath))
                {
                    File.Delete(_strSymbolPath);
                }
            }
            catch { }
        }

        private static void AddToFilesInUse(DynamicSourceFile file)
        {
            lock (_oSyncRoot)
            {
                if (_oFilesInUse == null)
                {
                    _oFilesInUse = new List<DynamicSourceFile>();
                }
                _oFilesInUse.Add(file);
            }
        }

        /// <summary>
        /// Disposes and forgets every instance registered so far. Instances already disposed return
        /// at once from Dispose.
        /// </summary>
        public static void DeleteAllFiles()
        {
            lock (_oSyncRoot)
            {
                if (_oFilesInUse == null) { return; }
                foreach (DynamicSourceFile file in _oFilesInUse)
                {
                    file.Dispose();
                }
                _oFilesInUse.Clear();
            }
        }

        /// <summary>
        /// A static field initializer, so it is set before any static method can lock on it.
        /// </summary>
        private static object _oSyncRoot = new object();
    }

}
