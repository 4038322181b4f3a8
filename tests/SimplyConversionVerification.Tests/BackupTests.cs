using System;
using System.IO;
using System.Text;
using Xunit;

namespace Simply.Conversion.Verification.Tests
{
    [Collection("Simply database")]
    public class BackupTests
    {
        private static string CreateCompanyFiles(string name)
        {
            string folder = Path.Combine(Path.GetTempPath(), "simply-backup-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(Path.Combine(folder, name + ".SAJ", "simply"));
            File.WriteAllText(Path.Combine(folder, name + ".SAI"), "original company");
            File.WriteAllText(Path.Combine(folder, name + ".SAJ", "simply", "tITRec.frm"), "original table");
            return Path.Combine(folder, name + ".SAI");
        }

        [Fact]
        public void RestoreInReversePutsTheBackupBackAndKeepsTheVerifiedFilesInACabinet()
        {
            string name = "B" + Guid.NewGuid().ToString("N").Substring(0, 8);
            string saiPath = CreateCompanyFiles(name);
            string tablePath = Path.Combine(Path.GetDirectoryName(saiPath), name + ".SAJ", "simply", "tITRec.frm");
            DbEngine dbEngine = DbManager.Instance.GetDbEngine(saiPath, false);

            Assert.True(dbEngine.Backup(null));
            File.WriteAllText(saiPath, "verified company");
            File.WriteAllText(tablePath, "verified table");
            DbEngine backupCopy = dbEngine.BackupCopy;
            Assert.Equal("original company", File.ReadAllText(backupCopy.DbPath));

            Assert.True(dbEngine.Restore(true, null));

            Assert.Equal("original company", File.ReadAllText(saiPath));
            Assert.Equal("original table", File.ReadAllText(tablePath));
            string backupFolder = Path.GetDirectoryName(backupCopy.DbPath);
            Assert.False(Directory.Exists(backupFolder));
            byte[] cabinet = File.ReadAllBytes(backupFolder + ".cab");
            Assert.Equal("MSCF", Encoding.ASCII.GetString(cabinet, 0, 4));
            Assert.Equal(2, BitConverter.ToUInt16(cabinet, 28));
            string entries = Encoding.ASCII.GetString(cabinet);
            Assert.Contains(name + ".SAI", entries);
            Assert.Contains(name + ".SAJ\\simply\\tITRec.frm", entries);
            File.Delete(backupFolder + ".cab");
        }

        [Fact]
        public void CabinetThatCannotBeWrittenIsAFailure()
        {
            CabSdk.CabCompress cab = new CabSdk.CabCompress();
            Assert.True(cab.BeginCabFile(Path.Combine(Path.GetTempPath(), "simply-missing-" + Guid.NewGuid().ToString("N")) + Path.DirectorySeparatorChar, "verified.cab"));

            Assert.Throws<IOException>(() => cab.FinishCabFile());
        }

        [Fact]
        public void RestoreCopiesTheBackupBackAndRemovesIt()
        {
            string name = "B" + Guid.NewGuid().ToString("N").Substring(0, 8);
            string saiPath = CreateCompanyFiles(name);
            DbEngine dbEngine = DbManager.Instance.GetDbEngine(saiPath, false);
            Assert.True(dbEngine.Backup(null));
            string backupFolder = Path.GetDirectoryName(dbEngine.BackupCopy.DbPath);
            File.WriteAllText(saiPath, "verified company");

            Assert.True(dbEngine.Restore(false, null));

            Assert.Equal("original company", File.ReadAllText(saiPath));
            Assert.False(Directory.Exists(backupFolder));
        }

        [Fact]
        public void RemoveBackupDeletesTheCopy()
        {
            string saiPath = CreateCompanyFiles("B" + Guid.NewGuid().ToString("N").Substring(0, 8));
            DbEngine dbEngine = DbManager.Instance.GetDbEngine(saiPath, false);
            Assert.True(dbEngine.Backup(null));
            string backupFolder = Path.GetDirectoryName(dbEngine.BackupCopy.DbPath);

            Assert.True(dbEngine.RemoveBackup(null));

            Assert.False(Directory.Exists(backupFolder));
            Assert.Null(dbEngine.BackupCopy);
            Assert.True(File.Exists(saiPath));
        }
    }
}
