/*
 * Base for the metadata cursors. SetData loads a query result through a GData on the SVD
 * connection string, then copies the current row into each tagged public property. MoveNext and
 * MovePrevious shift the shared row pointer and copy the row again. SetData must run before Count,
 * IsLast, DataRow or either move, since they all read the loaded table.
 */
using System;
using System.Data.OleDb;
using System.Data;
using System.Data.SqlClient;
using System.Reflection;

namespace Evdavia.NET.Metadata
{
    public abstract class MetadataBase
    {
        DataTable _dt;
        /// <summary>
        /// Zero-based index of the current row. It starts at 0 and the moves keep it within
        /// 0..Count-1.
        /// </summary>
        int _rowptr;

        protected GData _GData = null;
        internal string SVDConnectionString { get; set; }

        internal MetadataBase(string svdConnectionString)
        {
            this.SVDConnectionString = svdConnectionString;
            this._GData = new GData(svdConnectionString);
        }

        protected void SetData(string SQL, params object[] values)
        {
            this._dt = this._GData.GetDataTable(SQL, values);

            this.SetFieldValues();
        }

        void SetFieldValues()
        {
            // An empty result leaves every mapped property at its existing value instead of
            // indexing a row that is not there.
            if (Count == 0)
            {
                return;
            }

            System.Reflection.PropertyInfo[] props = this.GetType().GetProperties();

            MetaDataFieldAttribute mdfa;

            foreach (System.Reflection.PropertyInfo pi in props)
            {
                foreach (object o in pi.GetCustomAttributes(typeof(MetaDataFieldAttribute), true))
                {
                    // The exact type test skips attributes of any class derived from
                    // MetaDataFieldAttribute.
                    if (o.GetType() == typeof(MetaDataFieldAttribute))
                    {
                        mdfa = o as MetaDataFieldAttribute;

                        if (mdfa.Type == typeof(bool))
                        {
                            // Any text other than "0" becomes true, so "1", "-1" and "True" all
                            // map to true.
                            pi.SetValue(this, _dt.Rows[this._rowptr][mdfa.FieldName].ToString() != "0", null);
                        }
                        else if (mdfa.Type == typeof(string))
                        {
                            pi.SetValue(this, _dt.Rows[this._rowptr][mdfa.FieldName].ToString(), null);
                        }
                        else
                        {
                            // Other types get the raw column value, so the column must already
                            // hold the property's type.
                            pi.SetValue(this, _dt.Rows[_rowptr][mdfa.FieldName], null);
                        }
                    }
                }
            }
        }

        public void MovePrevious()
        {
            if (_rowptr > 0)
            {
                _rowptr--;
                SetFieldValues();
            }
        }

        public void MoveNext()
        {
            if (_rowptr < _dt.Rows.Count - 1)
            {
                _rowptr++;
                SetFieldValues();
            }
        }

        public bool IsLast
        {
            get
            {
                // With 3 rows this is true only at pointer 2. With no rows it is false, since -1
                // never equals the pointer.
                return (Count - 1 == _rowptr);
            }
        }

        internal int Count
        {
            get
            {
                return _dt.Rows.Count;
            }
        }

        protected DataRow DataRow
        {
            get
            {
                return _dt.Rows[_rowptr];
            }
        }
    }
}
