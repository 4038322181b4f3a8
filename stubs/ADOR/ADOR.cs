// Stand-in for the ADO Recordset (ADOR) COM library, which cannot be had here. ADOR's Recordset is
// ADO's: this one is the ADODB stand-in's disconnected Recordset, with the field-list form of AddNew
// and UpdateBatch. Only the members that the parts call are here.
using System;
using System.Runtime.InteropServices;

namespace ADOR
{
    public enum DataTypeEnum { adInteger = 3, adVarChar = 200 }

    [ProgId("ADOR.Recordset")]
    public class Recordset : ADODB.Recordset
    {
        // Adds a row and sets the named fields (one name and value, or two arrays in step) on it.
        public new void AddNew(object FieldList = null, object Values = null)
        {
            base.AddNew();
            if (FieldList is object[] names)
            {
                var values = (object[])Values;
                for (int i = 0; i < names.Length; i++) Fields[names[i]].Value = values[i];
            }
            else if (FieldList != null)
            {
                Fields[FieldList].Value = Values;
            }
        }

        // A Recordset with no connection has no data source to send its rows to: they stay in it as
        // they are.
        public void UpdateBatch()
        {
            if (State == 0) throw new InvalidOperationException("Operation is not allowed when the object is closed.");
        }
    }
}
