/*
 * Callbacks around initialisation, startup, shutdown, database connect and query execution, each
 * returning a ContinuationAction that says whether to continue or abort. The two error callbacks
 * return ErrorHandlerContinuation instead. Three read-only flags sit beside the callbacks, and the
 * whole set is reached through IIntegrator.AppEvents.
 */
namespace Evdavia.NET.Integration.Interfaces
{
    #region Usings
    using Evdavia.NET.Types; 
    #endregion

    public interface IEvdaviaEvents
    {
        bool EventsDisabled { get; }
        bool ErrorEventsDisabled { get; }
        bool ReportSQLParsingEnabled { get; }

        ContinuationAction BeforeInitialise(bool Unattended);
        ContinuationAction AfterInitialise(bool Unattended);
        ContinuationAction BeforeStartup(eCoreRunMode Mode, bool Unattended);
        ContinuationAction AfterStartup(eCoreRunMode Mode, bool Unattended);
        ContinuationAction BeforeShutDown(eCoreRunMode Mode, bool Unattended);
        ContinuationAction AfterShutDown(eCoreRunMode Mode, bool Unattended);
        ContinuationAction BeforeQueryExecute(eConnectionTypes DataBaseType, string ConnectionString, bool Unattended);        
        ContinuationAction BeforeDatabaseConnect(eConnectionTypes DataBaseType, string ConnectionString, bool Unattended);        
        /// <summary>
        /// Carries SQLState and NativeError alongside the error number, which ApplicationError
        /// below does not.
        /// </summary>
        ErrorHandlerContinuation ReportExecutionError(long Number, string Source, string Description, string SQLState, long NativeError, long ParentHWND, bool Unattended);
        ErrorHandlerContinuation ApplicationError(long Number, string Source, string Description, long ParentHWND, bool Unattended);
        /// <summary>
        /// SQL is passed by ref, so an implementer can hand back altered SQL text as well as a
        /// ContinuationAction.
        /// </summary>
        ContinuationAction ParseReportSQL(ref string SQL, bool Unattended);
    }
}
