namespace Evdavia.NET
{
    using global::System;
    using global::System.Data;

    using global::Evdavia.NET.Interfaces;
    using global::Evdavia.NET.Types;
    using global::Evdavia.NET.InternalConnectivity;
    using global::Evdavia.NET.Metabase;

    /// <summary>
    /// The Request object controls smart view operations
    /// </summary>
    public class Request : EvdaviaObject, IRequest
    {
        private eRequestStatus _Status;
        private long _ExecutionSeconds;
        private long _ReportId;
        private DateTime _TimeLogged;
        private DateTime _StartTime;
        private string _UserName;
        private string _UserPassword;
        private string _ParameterString;
        private DateTime _CompletionTime;
        private string _ExecutionStatus;
        private string _Errordetails;
        private long _ErrNumber;
        private long _InstanceID;
        private string _OutputFile;
        private string _ProcessServer;
        private long _ProcessID;
        private long _ExcelProcessID;
        private long _RequestTerminate;
        private long _FileFormat;
        private string _SysApp;
        private string _SysMachine;
        private string _SysUser;
        private long _DeliveryMethod;
        private DateTime _ScheduledFor;
        private string _ExternalDataFile;
        private long _TenantID;

        /// <summary>
        /// Specifies information about any error that has been raised by the process when the request has an 'aborted' execution status
        /// indicating that an error has occurred whilst the request was executing
        /// </summary>
        public string Errordetails
        {
            get { return _Errordetails; }
            internal set { _Errordetails = value; }
        }

        /// <summary>
        /// Specifies, as number of seconds, the execution time of a completed request.  For uncompleted/in progress requests this field is not used and contains a 0 value.
        /// </summary>
        public long ExecutionSeconds
        {
            get { return _ExecutionSeconds; }
            internal set { _ExecutionSeconds = value; }
        }

        /// <summary>
        /// Specifies a fully qualified UNC path and file name (including extension) that this request has output to
        /// </summary>
        public string OutputFile
        {
            get { return _OutputFile; }
            internal set { _OutputFile = value; }
        }

        /// <summary>
        /// Indicates the status of a request.  A status may be pending, running, complete or aborted 
        /// </summary>
        public eRequestStatus Status
        {
            get { return _Status; }
            internal set { _Status = value; }
        }

        /// <summary>
        /// Specifies the date and time execution of the request completed
        /// </summary>
        public DateTime CompletionTime
        {
            get { return _CompletionTime; }
            internal set { _CompletionTime = value; }
        }

        /// <summary>
        /// Specifies the method of delivery that this request will use to deliver output
        /// A delivey method may be of types EMAIL, FAX, PERSONAL_REPOSITORY or PUBLIC_REPISOTORY
        /// </summary>
        public long DeliveryMethod
        {
            get { return _DeliveryMethod; }
            internal set { _DeliveryMethod = value; }
        }

        /// <summary>
        /// Returns any error number raised by the requested process.  Any non zero (0) value indiates an error code.
        /// </summary>
        public long ErrNumber
        {
            get { return _ErrNumber; }
            internal set { _ErrNumber = value; }
        }

        /// <summary>
        /// The processid of the excel excutable used to generate a smart view report, if the excel process is open.
        /// </summary>
        public long ExcelProcessID
        {
            get { return _ExcelProcessID; }
            internal set { _ExcelProcessID = value; }
        }

        /// <summary>
        /// Specifies text exposed by the requested process that indicates the processes current execution state
        /// </summary>
        public string ExecutionStatus
        {
            get { return _ExecutionStatus; }
            internal set { _ExecutionStatus = value; }
        }

        /// <summary>
        /// specifies a fully qualified file name that provides external data to this request
        /// </summary>
        public string ExternalDataFile
        {
            get { return _ExternalDataFile; }
            internal set { _ExternalDataFile = value; }
        }

        /// <summary>
        /// Specifies the Evdavia.NET engine output format as PDFLandscape, PDFPortrait, HTMLLandscape or HTMLPortrait for a Evdavia.NET engine report.  
        /// This property is not used for a smartview report
        /// </summary>
        public long FileFormat
        {
            get { return _FileFormat; }
            internal set { _FileFormat = value; }
        }

        /// <summary>
        /// Uniquely identifies the request instance
        /// </summary>
        public long InstanceID
        {
            get { return _InstanceID; }
            internal set { _InstanceID = value; }
        }

        /// <summary>
        /// An encrypted list of delimited attribute name, operator, attribute value pairs that is used to configure runtime parameter selection
        /// for a requested process.
        /// </summary>
        public string ParameterString
        {
            get { return _ParameterString; }
            internal set { _ParameterString = value; }
        }

        /// <summary>
        /// The processid of the operating system process that controls execution of the request
        /// </summary>
        public long ProcessID
        {
            get { return _ProcessID; }
            internal set { _ProcessID = value; }
        }

        /// <summary>
        /// Indicates the server processing the request
        /// </summary>
        public string ProcessServer
        {
            get { return _ProcessServer; }
            internal set { _ProcessServer = value; }
        }

        /// <summary>
        /// Indicates the report the request was generated for
        /// </summary>
        public long ReportId
        {
            get { return _ReportId; }
            internal set { _ReportId = value; }
        }

        /// <summary>
        /// A processed (usually) request may be imorted into a table in the database.  This column is used to signal to the execution
        /// server that any process importing the request should stop.
        /// </summary>
        public long RequestTerminate
        {
            get { return _RequestTerminate; }
            internal set { _RequestTerminate = value; }
        }

        /// <summary>
        /// The TimeStamp that processing of the request was started
        /// </summary>
        public DateTime StartTime
        {
            get { return _StartTime; }
            internal set { _StartTime = value; }
        }

        /// <summary>
        /// The TimeStamp that the request was logged to the database
        /// </summary>
        public DateTime TimeLogged
        {
            get { return _TimeLogged; }
            internal set { _TimeLogged = value; }
        }

        /// <summary>
        /// Stores the user name associated with the request
        /// </summary>
        public string UserName
        {
            get { return _UserName; }
            internal set { _UserName = value; }
        }

        /// <summary>
        /// Stores the password associated with the request user
        /// </summary>
        public string UserPassword
        {
            get { return _UserPassword; }
            internal set { _UserPassword = value; }
        }

        /// <summary>
        /// Stores the application name that was used to log the request
        /// </summary>
        public string SysApp
        {
            get { return _SysApp; }
            internal set { _SysApp = value; }
        }

        /// <summary>
        /// Stores the machine name that was used to log the request
        /// </summary>
        public string SysMachine
        {
            get { return _SysMachine; }
            internal set { _SysMachine = value; }
        }

        /// <summary>
        /// Stores the user name that was used to log the request
        /// </summary>
        public string SysUser
        {
            get { return _SysUser; }
            internal set { _SysUser = value; }
        }

        /// <summary>
        /// Setting a future scheduled for date and time will cause the request to be processed at a later time.  Until the scheduled for time is reached
        /// the request remains in a hold state.
        /// </summary>
        public DateTime ScheduledFor
        {
            get { return _ScheduledFor; }
            internal set { _ScheduledFor = value; }
        }

        /// <summary>
        /// Specifies the id that uniquely identifies the tenant this request was output for when mulit-tenancy mode has been activated
        /// </summary>
        public long TenantID
        {
            get { return _TenantID; }
            set { _TenantID = value; }
        }
    }
}
