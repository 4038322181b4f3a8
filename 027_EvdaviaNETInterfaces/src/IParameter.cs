/*
 * Describes a report parameter: its current and default values, a numeric data type with
 * description, and optional lookup data.
 */
using System;

namespace Evdavia.NET.Interfaces
{
    public interface IParameter
    {
        /// <summary>
        /// Owners run report, folder, repository, application.
        /// </summary>
        IReport Report { get;  }
        IFolder Folder { get;  }
        IRepository Repository { get;  }
        IApplication Application { get;  }

        object Value { get; set; }

        object DefaultValue { get; set; }

        Int64 DataType { get; set; }

        string DataTypeDescription { get; set; }

        Object[] GetLookupData();

        bool HasLookup { get; set; }

        bool IsDateLookup { get; set; }
    }
}
