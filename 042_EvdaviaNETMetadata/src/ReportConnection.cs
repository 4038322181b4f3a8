using System;

namespace Evdavia.NET.Metadata
{
    /// <summary>
    /// The connection a report's data is read through: the connection_info of its source
    /// container and that connection's type, which says how the database writes its SQL.
    /// </summary>
    public class ReportConnection : MetadataBase
    {
        internal ReportConnection(Report report) :
            base(report.SVDConnectionString)
        {
            this.SetData("select connection_info.server, connection_info.[catalog], connection_info.uid, connection_info.pwd, connection_type.* " +
                         "from ((report_entity " +
                         "inner join [container] on [container].id = report_entity.entity_id) " +
                         "inner join connection_info on connection_info.id = [container].connection_info_id) " +
                         "inner join connection_type on connection_type.id = connection_info.connection_type_id " +
                         "where report_entity_type_id = 1 and report_id = ?", report.ID);
        }

        [MetaDataField("format", typeof(string))]
        public string Format { get; set; }

        [MetaDataField("conn_suffix", typeof(string))]
        public string Suffix { get; set; }

        [MetaDataField("server", typeof(string))]
        public string Server { get; set; }

        [MetaDataField("catalog", typeof(string))]
        public string Catalog { get; set; }

        [MetaDataField("uid", typeof(string))]
        public string User { get; set; }

        [MetaDataField("pwd", typeof(string))]
        public string Password { get; set; }

        [MetaDataField("distinct_support", typeof(bool))]
        public bool SupportsDistinct { get; set; }

        [MetaDataField("datetime_delimeter", typeof(string))]
        public string DateTimeDelimiter { get; set; }

        /// <summary>
        /// The type's format with %SERVER%, %CAT%, %UID% and %PWD% replaced by the connection's
        /// values and @APPPATH@ by the program's folder, then the type's suffix.
        /// </summary>
        public string ConnectionString
        {
            get
            {
                string conn = this.Format ?? "";
                conn = conn.Replace("%SERVER%", this.Server).Replace("%CAT%", this.Catalog);
                conn = conn.Replace("%UID%", this.User).Replace("%PWD%", this.Password);
                conn = conn.Replace("@APPPATH@", AppDomain.CurrentDomain.BaseDirectory);
                return conn + this.Suffix;
            }
        }

        /// <summary>
        /// A text value as a SQL string literal.
        /// </summary>
        public string GetStringValueDelimited(string value)
        {
            return "'" + (value ?? "").Replace("'", "''") + "'";
        }

        /// <summary>
        /// A value of the given ADO data type as the SQL of the database: text as a string
        /// literal, a date between the type's date delimiters, a number as it is.
        /// </summary>
        public string GetValueSQLStatementPrepared(string value, int adType)
        {
            switch (adType)
            {
                case 8:     // adBSTR
                case 72:    // adGUID
                case 129:   // adChar
                case 130:   // adWChar
                case 200:   // adVarChar
                case 201:   // adLongVarChar
                case 202:   // adVarWChar
                case 203:   // adLongVarWChar
                    return GetStringValueDelimited(value);
                case 7:     // adDate
                case 133:   // adDBDate
                case 134:   // adDBTime
                case 135:   // adDBTimeStamp
                    return this.DateTimeDelimiter + value + this.DateTimeDelimiter;
                default:
                    return value;
            }
        }

        public string GetTableNameDelimited(string name)
        {
            return GetNameDelimited(name);
        }

        public string GetFieldNameDelimited(string name)
        {
            return GetNameDelimited(name);
        }

        /// <summary>
        /// Each part of a (dotted) name in brackets, unless it has them already.
        /// </summary>
        string GetNameDelimited(string name)
        {
            string[] parts = name.Split('.');
            for (int i = 0; i < parts.Length; i++)
            {
                if (!parts[i].StartsWith("["))
                {
                    parts[i] = "[" + parts[i] + "]";
                }
            }
            return string.Join(".", parts);
        }
    }
}
