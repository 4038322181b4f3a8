/*
 * Exposes one logged report request through getters only: its status, timing, user, parameters,
 * output, process, scheduling and tenant details.
 */
using System;
namespace Evdavia.NET.Interfaces
{
    /// <summary>
    /// Definition for a Repository-Level Report Request.
    /// </summary>
    public interface IRequest
    {
        /// <summary>
        /// Uses eRequestStatus, whose codes run from eWaiting (0) to eShelled (7);
        /// IRepository.ChangeRequestStatus accepts the same enum with an integer request ID.
        /// </summary>
        eRequestStatus Status { get; }
        Int64 ExecutionSeconds { get; }
        /// <summary>
        /// ReportId is an Int64, while IEvdaviaObject identifies entities by string ID.
        /// </summary>
        Int64 ReportId { get; }
        System.DateTime TimeLogged { get; }
        System.DateTime StartTime { get; }
        String UserName { get; }
        String UserPassword { get; }
        String ParameterString { get; }
        System.DateTime CompletionTime { get; }
        String ExecutionStatus { get; }
        String Errordetails { get; }
        Int64 ErrNumber { get; }
        Int64 InstanceID { get; }
        String OutputFile { get; }
        String ProcessServer { get; }
        Int64 ProcessID { get; }
        Int64 ExcelProcessID { get; }
        Int64 RequestTerminate { get; }
        Int64 FileFormat { get; }
        String SysApp { get; }
        String SysUser { get; }
        String SysMachine { get; }
        Int64 DeliveryMethod { get; }
        System.DateTime ScheduledFor { get; }
        String ExternalDataFile { get;  }
        Int64 TenantID { get; }
    }
}
