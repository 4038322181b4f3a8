namespace Evdavia.NET.Integration.Base
{
    #region using
    using Evdavia.NET.Types;
    using Evdavia.NET.Integration.Interfaces;
    #endregion

    /// <summary>
    /// Events a partner does not handle: they are disabled, each lets the engine go on and no
    /// error is handled.
    /// </summary>
    public class MyApplicationEvents : IEvdaviaEvents
    {
        public virtual bool EventsDisabled { get { return true; } }
        public virtual bool ErrorEventsDisabled { get { return true; } }
        public virtual bool ReportSQLParsingEnabled { get { return false; } }

        public virtual ContinuationAction BeforeInitialise(bool Unattended) { return ContinuationAction.eContinue; }
        public virtual ContinuationAction AfterInitialise(bool Unattended) { return ContinuationAction.eContinue; }
        public virtual ContinuationAction BeforeStartup(eCoreRunMode Mode, bool Unattended) { return ContinuationAction.eContinue; }
        public virtual ContinuationAction AfterStartup(eCoreRunMode Mode, bool Unattended) { return ContinuationAction.eContinue; }
        public virtual ContinuationAction BeforeShutDown(eCoreRunMode Mode, bool Unattended) { return ContinuationAction.eContinue; }
        public virtual ContinuationAction AfterShutDown(eCoreRunMode Mode, bool Unattended) { return ContinuationAction.eContinue; }
        public virtual ContinuationAction BeforeQueryExecute(eConnectionTypes DataBaseType, string ConnectionString, bool Unattended) { return ContinuationAction.eContinue; }
        public virtual ContinuationAction BeforeDatabaseConnect(eConnectionTypes DataBaseType, string ConnectionString, bool Unattended) { return ContinuationAction.eContinue; }

        public virtual ErrorHandlerContinuation ReportExecutionError(long Number, string Source, string Description, string SQLState, long NativeError, long ParentHWND, bool Unattended)
        {
            return ErrorHandlerContinuation.eNotHandled;
        }

        public virtual ErrorHandlerContinuation ApplicationError(long Number, string Source, string Description, long ParentHWND, bool Unattended)
        {
            return ErrorHandlerContinuation.eNotHandled;
        }

        /// <summary>
        /// The SQL is left as it is.
        /// </summary>
        public virtual ContinuationAction ParseReportSQL(ref string SQL, bool Unattended) { return ContinuationAction.eContinue; }
    }
}
