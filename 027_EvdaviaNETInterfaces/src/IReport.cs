using System;
using System.Collections.Generic;
namespace Evdavia.NET.Interfaces
{
    using Evdavia.NET.Types;
    /// <summary>
    /// Direct path 'object-specific' interface for an Evdavia Report. 
    /// Used to access a Report hierarchy in an object-based manner.
    /// </summary>
    public interface IReport
    {
        #region Core Properties Exposed
        /// <summary>
        /// A Collection of Parameters for this Report.
        /// </summary>
        /// <value>
        /// The Report parameters.
        /// </value>
        ParameterCollection Parameters { get;  }

        /// <summary>
        /// Used to Run this Report in Direct mode.
        /// </summary>
        /// <param name="ParameterValues">List of values for parameters.</param>
        /// <returns>integer indicating success or failure (0=fail, 1=success).</returns>
        int Run(params Object[] ParameterValues);

        /// <summary>
        /// Used to Log a Shelled request for this report, with the specified Parameter values.
        /// </summary>
        /// <param name="OutputFormat">The report output format.</param>
        /// <param name="ParameterValues">List of parameter values for report run.</param>
        /// <returns>integer indicating a successfully saved request (>0) Or failure (-1).</returns>
        int LogRequest(long OutputFormat, params Object[] ParameterValues);

        /// <summary>
        /// Gets the folder.
        /// </summary>
        /// <value>
        /// The Folder object that owns this report.
        /// </value>
        IFolder Folder { get;  }

        /// <summary>
        /// Gets the repository.
        /// </summary>
        /// <value>
        /// The repositiory object that owns this Report.
        /// </value>
        IRepository Repository { get;  }

        /// <summary>
        /// Gets the application.
        /// </summary>
        /// <value>
        /// The Application object that owns this report.
        /// </value>
        IApplication Application { get;  }
        #endregion
        #region Level 3 Properties Exposed
        string Description { get; set; }
        string Code { get; set; }
        string MuduleCode { get; set; }
        string SystemCode { get; set; }
        #endregion
    }
}
