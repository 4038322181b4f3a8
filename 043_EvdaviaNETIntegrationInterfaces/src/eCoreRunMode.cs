/*
 * Run modes passed to the startup and shutdown hooks, numbered 1 to 35 with no zero member. As a
 * result, a default eCoreRunMode value of 0 matches no name.
 */
namespace Evdavia.NET.Integration.Interfaces
{
    /// <summary>
    ///     eActiveX
    ///     eAdmin
    ///     eClient
    ///     eClientSnapIn
    ///     eExpireTimeBomb
    ///     eGenerateCube
    ///     eETL
    ///     eKillTimeBomb
    ///     eKillTimeBombprompt
    ///     eKillTimeBombPastelPayrollOnceOff
    ///     eMetabaseUpdate
    ///     eNoAction
    ///     eOLAP
    ///     ePastelPartnerConfig
    ///     ePipFile
    ///     eQueryTool
    ///     eRepListFile
    ///     eRunBatchScript
    ///     eRunReportRequest
    ///     eSAAS
    ///     eSecurityManager
    ///     eSerialise
    ///     eSetConnection
    ///     eSetDefaultPaths
    ///     eShortCut
    ///     eShortCutGroup
    ///     eShortCutGroupNoAbort
    ///     eTestVIPODBCInstall
    ///     eUpdateMetabase
    ///     eUpdateConfigMetabase
    ///     eVIPODBCInstall
    ///     eWebServer
    ///     eDemoDaysFile
    ///     eAccpacLicenceManager
    ///     eAccpacStandaloneLaunch
    /// </summary>    
    public enum eCoreRunMode : int
    {
        /// <summary>
        /// Values are explicit and consecutive from 1. Code that stores or compares them as ints
        /// depends on these numbers staying fixed.
        /// </summary>
        eAdmin = 1,
        eClient = 2,
        eShortCut = 3,
        ePipFile = 4,
        eClientSnapIn = 5,
        eSerialise = 6,
        eShortCutGroup = 7,
        eWebServer = 8,
        eMetabaseUpdate = 9,
        eSecurityManager = 10,
        eShortCutGroupNoAbort = 11,
        eActiveX = 12,
        eRunReportRequest = 13,
        eSetConnection=14,
        eSetDefaultPaths=15,
        ePastelPartnerConfig=16,
        eKillTimeBomb = 17,
        eKillTimeBombprompt = 18,
        eRunBatchScript = 19,
        eQueryTool = 20,
        eGenerateCube = 21,
        eOLAP = 22,
        eRepListFile = 23,
        /// <summary>
        /// The summary above lists the modes in a different order from these values, so a mode's
        /// position there says nothing about its number.
        /// </summary>
        eDemoDaysFile = 24,
        eTestVIPODBCInstall = 25,
        eVIPODBCInstall = 26,
        eKillTimeBombPastelPayrollOnceOff = 27,
        eExpireTimeBomb = 28,
        eETL = 29,
        eUpdateMetabase = 30,
        eSAAS = 31,
        /// <summary>
        /// eNoAction is 32, not 0, so it is not the default value of the enum.
        /// </summary>
        eNoAction = 32,
        eUpdateConfigMetabase = 33,
        eAccpacLicenceManager = 34,
        eAccpacStandaloneLaunch = 35
    }
}
