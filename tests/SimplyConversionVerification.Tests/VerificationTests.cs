using System.Data;
using System.IO;
using Xunit;

namespace Simply.Conversion.Verification.Tests
{
    [Collection("Simply database")]
    public class VerificationTests
    {
        [Fact]
        public void ProgramVerifiesAndFixesTheSampleCompany()
        {
            string saiPath = SampleDatabase.Create();

            Assert.Equal(0, SampleDatabase.RunProgram(saiPath, "advanced", "/silent"));

            Assert.Equal(0, SampleDatabase.Count("SELECT COUNT(*) FROM tITRec WHERE lVenCusId IS NULL"));
            Assert.Equal(2, SampleDatabase.Count("SELECT COUNT(*) FROM tRptOpts"));
            Assert.Equal(0, SampleDatabase.Count("SELECT COUNT(*) FROM tNxtPIds WHERE lNextId <= 0"));
            Assert.Equal(0, SampleDatabase.Count("SELECT COUNT(*) FROM tITLU WHERE lITRecId = 99"));
            Assert.Equal("PAYMENT-REF-000", SampleDatabase.Scalar("SELECT sRef FROM tITRec WHERE lId = 4"));
            Assert.Equal(1, SampleDatabase.Count("SELECT COUNT(*) FROM tVerLog"));
        }

        [Fact]
        public void NullRecordsAreFoundAndRemoved()
        {
            DbEngine dbEngine = SampleDatabase.Engine(SampleDatabase.Create());
            SimplyNullRecSqlChecker checker = VerificationEngine.Instance.CheckNullRecSqlRecords(dbEngine, SampleDatabase.Version(dbEngine));
            Assert.True(checker.HasRecordsToFix);

            Assert.True(VerificationEngine.Instance.FixNullRecSqlRecords(checker));

            Assert.Equal(0, SampleDatabase.Count("SELECT COUNT(*) FROM tITRec WHERE lId = 3"));
            Assert.Equal(3, SampleDatabase.Count("SELECT COUNT(*) FROM tITRec"));
            Assert.False(VerificationEngine.Instance.CheckNullRecSqlRecords(dbEngine, SampleDatabase.Version(dbEngine)).HasRecordsToFix);
        }

        [Fact]
        public void DuplicatedRecordsAreFoundAndMadeDistinct()
        {
            DbEngine dbEngine = SampleDatabase.Engine(SampleDatabase.Create());
            SimplyDuplicatedRecSqlChecker checker = VerificationEngine.Instance.CheckDuplicatedRecSqlRecords(dbEngine, SampleDatabase.Version(dbEngine));
            Assert.True(checker.HasRecordsToFix);

            Assert.True(VerificationEngine.Instance.FixDuplicatedRecSqlRecords(checker));

            Assert.Equal(1, SampleDatabase.Count("SELECT COUNT(*) FROM tRptOpts WHERE lId = 7"));
            Assert.Equal(1, SampleDatabase.Count("SELECT COUNT(*) FROM tRptOpts WHERE lId = 5"));
            Assert.Equal(0, SampleDatabase.Count("SELECT COUNT(*) FROM information_schema.tables WHERE table_schema = 'Simply' AND table_name = 'dbver_tRptOpts'"));
        }

        [Fact]
        public void DuplicatedRecordsKeepTheirOtherColumns()
        {
            DbEngine dbEngine = SampleDatabase.Engine(SampleDatabase.Create());
            SampleDatabase.Scalar("ALTER TABLE tRptOpts ADD sName varchar(20)");
            SampleDatabase.Scalar("UPDATE tRptOpts SET sName = CONCAT('Report ', lId)");
            SimplyDuplicatedRecSqlChecker checker = VerificationEngine.Instance.CheckDuplicatedRecSqlRecords(dbEngine, SampleDatabase.Version(dbEngine));

            Assert.True(VerificationEngine.Instance.FixDuplicatedRecSqlRecords(checker));

            Assert.Equal(2, SampleDatabase.Count("SELECT COUNT(*) FROM tRptOpts"));
            Assert.Equal("Report 7", SampleDatabase.Scalar("SELECT sName FROM tRptOpts WHERE lId = 7"));
        }

        [Fact]
        public void EmployeeWithMoreDetailRowsThanExpectedIsNoError()
        {
            DbEngine dbEngine = SampleDatabase.Engine(SampleDatabase.Create());
            SampleDatabase.Scalar("CREATE TABLE tCompPy5 (lId int, lLnkAcAcc int, nType smallint) SELECT seq AS lId, 0 AS lLnkAcAcc, 0 AS nType FROM seq_1_to_29");
            SampleDatabase.Scalar("CREATE TABLE tCompPy6 (lId int, lLnkAcAcc int) SELECT seq AS lId, 0 AS lLnkAcAcc FROM seq_1_to_29");
            SampleDatabase.Scalar("CREATE TABLE tEmpPy1 (lEmpId int, nType smallint, lIncId int)");
            SampleDatabase.Scalar("CREATE TABLE tPySLY1 (lEmpId int, nType smallint, lIncId int)");
            SampleDatabase.Scalar("CREATE TABLE tEmpPy2 (lEmpId int, nType smallint, lDedId int)");
            SampleDatabase.Scalar("CREATE TABLE tPySLY2 (lEmpId int, nType smallint, lDedId int)");
            SampleDatabase.Scalar("INSERT INTO tEmpPy1 SELECT 1, 0, seq FROM seq_1_to_29 UNION ALL SELECT 1, 0, 5");
            SimplyEmployeeRecordsChecker checker = VerificationEngine.Instance.CheckEmployeeRecords(dbEngine, SampleDatabase.Version(dbEngine));
            Assert.True(checker.HasRecordsToFix);

            Assert.True(VerificationEngine.Instance.FixEmployeeRecords(checker));

            Assert.Equal(30, SampleDatabase.Count("SELECT COUNT(*) FROM tEmpPy1"));
        }

        [Fact]
        public void WrongNextIdIsFoundAndReset()
        {
            DbEngine dbEngine = SampleDatabase.Engine(SampleDatabase.Create());
            SampleDatabase.Scalar("UPDATE tNxtPIds SET lNextId = 1");
            SimplySchemaXml reference = new SimplySchemaXml();
            reference.LoadSchemaXml(dbEngine);
            SampleDatabase.Scalar("UPDATE tNxtPIds SET lNextId = 0 WHERE lId = 2");
            SimplySchemaXml database = new SimplySchemaXml();
            database.LoadSchemaXml(dbEngine);

            SimplyNxtPIdsComparer comparer = VerificationEngine.Instance.CompareNextPIds(reference, database, dbEngine);
            Assert.Equal(new object[] { 2 }, Assert.Single(comparer.RecordsToModify));

            Assert.True(VerificationEngine.Instance.FixNextPIds(comparer, dbEngine));

            Assert.Equal(1, SampleDatabase.Count("SELECT lNextId FROM tNxtPIds WHERE lId = 2"));
            Assert.Equal(3, SampleDatabase.Count("SELECT COUNT(*) FROM tNxtPIds"));

            // A table that lost its primary key is compared by the reference's key.
            SampleDatabase.Scalar("ALTER TABLE tNxtPIds DROP PRIMARY KEY");
            SampleDatabase.Scalar("UPDATE tNxtPIds SET lNextId = 0 WHERE lId = 2");
            database = new SimplySchemaXml();
            database.LoadSchemaXml(dbEngine);
            comparer = VerificationEngine.Instance.CompareNextPIds(reference, database, dbEngine);
            Assert.Equal(new object[] { 2 }, Assert.Single(comparer.RecordsToModify));
        }

        [Fact]
        public void OrphanedRecordsAreFoundAndRemoved()
        {
            DbEngine dbEngine = SampleDatabase.Engine(SampleDatabase.Create());
            SimplyOrphanedRecordsChecker checker = VerificationEngine.Instance.CheckOrphanedRecords(dbEngine, SampleDatabase.Version(dbEngine));
            SimplyInvalidRecord orphan = Assert.Single(checker.RecordsToFixList);
            Assert.Equal("tITLU", orphan.TableName, ignoreCase: true);

            Assert.True(VerificationEngine.Instance.FixOrphanedRecords(checker));

            Assert.Equal(0, SampleDatabase.Count("SELECT COUNT(*) FROM tITLU WHERE lITRecId = 99"));
            Assert.Equal(2, SampleDatabase.Count("SELECT COUNT(*) FROM tITLU"));
        }

        [Fact]
        public void OverlongPaymentReferenceIsCut()
        {
            DbEngine dbEngine = SampleDatabase.Engine(SampleDatabase.Create());
            PaymentsBufferOverflowSqlChecker checker = VerificationEngine.Instance.CheckPaymentOverflowRecords(dbEngine, SampleDatabase.Version(dbEngine));
            Assert.True(checker.HasRecordsToFix);

            Assert.True(VerificationEngine.Instance.FixPaymentOverflowRecords(checker));

            Assert.Equal("PAYMENT-REF-000", SampleDatabase.Scalar("SELECT sRef FROM tITRec WHERE lId = 4"));
            Assert.Equal("INV-1001", SampleDatabase.Scalar("SELECT sRef FROM tITRec WHERE lId = 1"));
        }

        [Fact]
        public void PaymentReferencesAreLeftAloneInOtherVersions()
        {
            DbEngine dbEngine = SampleDatabase.Engine(SampleDatabase.Create());
            SampleDatabase.Scalar("UPDATE tFileVer SET nVers = 16001");

            PaymentsBufferOverflowSqlChecker checker = VerificationEngine.Instance.CheckPaymentOverflowRecords(dbEngine, SampleDatabase.Version(dbEngine));

            Assert.False(checker.HasRecordsToFix);
            Assert.Equal("PAYMENT-REF-0000042", SampleDatabase.Scalar("SELECT sRef FROM tITRec WHERE lId = 4"));
        }

        [Fact]
        public void BasicModeLeavesOrphansAndASecondRunFindsNothingToMark()
        {
            string saiPath = SampleDatabase.Create();

            Assert.Equal(0, SampleDatabase.RunProgram(saiPath, "basic", "/silent"));
            Assert.Equal(1, SampleDatabase.Count("SELECT COUNT(*) FROM tITLU WHERE lITRecId = 99"));
            Assert.Equal(0, SampleDatabase.Count("SELECT COUNT(*) FROM tNxtPIds WHERE lNextId <= 0"));
            Assert.Equal(1, SampleDatabase.Count("SELECT COUNT(*) FROM tVerLog"));

            Assert.Equal(0, SampleDatabase.RunProgram(saiPath, "basic", "/silent"));
            Assert.Equal(1, SampleDatabase.Count("SELECT COUNT(*) FROM tVerLog"));
        }

        [Fact]
        public void DatabaseOfAVersionWithoutReferenceSchemaIsNotVerified()
        {
            string saiPath = SampleDatabase.Create();
            SampleDatabase.Scalar("UPDATE tFileVer SET nVers = 99001");

            Assert.Equal(1, SampleDatabase.RunProgram(saiPath, "advanced", "/silent"));
            Assert.Equal(3, SampleDatabase.Count("SELECT COUNT(*) FROM tRptOpts"));
            Assert.Equal("PAYMENT-REF-0000042", SampleDatabase.Scalar("SELECT sRef FROM tITRec WHERE lId = 4"));
        }

        [Fact]
        public void JetDatabaseIsNotVerifiedWithoutJetAndOtherFilesAreRefused()
        {
            string folder = Path.Combine(Path.GetTempPath(), "simply-jet-" + System.Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            string sdbPath = Path.Combine(folder, "SAMPLE.sdb");
            File.WriteAllText(sdbPath, "jet database");
            File.WriteAllText(Path.Combine(folder, "SAMPLE.sdw"), "jet workgroup");

            Assert.NotEqual(0, SampleDatabase.RunProgram(sdbPath, "/silent"));
            Assert.Equal("jet database", File.ReadAllText(sdbPath));
            Assert.Equal(2, SampleDatabase.RunProgram(Path.Combine(folder, "SAMPLE.txt"), "/silent"));
        }
    }
}
