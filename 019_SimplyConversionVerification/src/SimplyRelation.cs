/*
 * Chooses which set of table relationships to add to a schema DataSet and provides the shared
 * routine that adds one relationship. CreateSimplyRelation reads the version from the schema XML
 * and returns the US set only for Country_US, and the Canadian set for every other country. The
 * subclasses call AddRelationship from SetupRelationships.
 */
using System;
using System.Data;
using System.Data.Common;

namespace Simply.Conversion.Verification
{
    internal abstract class SimplyRelation
    {
        /// <summary>
        /// Adds this set's relationships to dataSet; the implementations shown ignore the result of
        /// each individual addition.
        /// </summary>
        public abstract void SetupRelationships(DataSet dataSet);

        public static SimplyRelation CreateSimplyRelation(SimplySchemaXml schemaXml)
        {
            SimplyVersionInfo simplyVersionInfo = new SimplyVersionInfo();
            simplyVersionInfo.SetVersion(schemaXml.XmlData);
            if (simplyVersionInfo.Country == SimplyVersionInfo.Countries.Country_US)
            {
                return new SimplyRelation_14001US();
            }
            return new SimplyRelation_14001Can();
        }

        protected virtual bool AddRelationship(DataSet dataSet, string parentTableName, string[] parentColumnNames, string childTableName, string[] childColumnNames)
        {
            // Every check below returns false instead of throwing, so a table or column absent
            // from the schema just leaves that relationship out.
            if (dataSet == null)
                return false;

            if (parentColumnNames.Length <= 0)
                return false;
            if (parentColumnNames.Length != childColumnNames.Length)
                return false;

            DataTable parentTable = dataSet.Tables[parentTableName];
            DataTable childTable = dataSet.Tables[childTableName];
            if ((parentTable == null) || (childTable == null))
                return false;

            DataColumn[] parentColumns = new DataColumn[parentColumnNames.Length];
            DataColumn[] childColumns = new DataColumn[childColumnNames.Length];

            for (int i = 0; i < parentColumnNames.Length; i++)
            {
                // Names are paired by position, so parentColumnNames[i] is linked to
                // childColumnNames[i]; the length test above keeps the child index in range.
                parentColumns[i] = parentTable.Columns[parentColumnNames[i]];
                childColumns[i] = childTable.Columns[childColumnNames[i]];
                if ((parentColumns[i] == null) || (childColumns[i] == null))
                    return false;
            }

            // this is necessary because of foreign keys!
            try
            {
                // A null name lets the DataSet assign one. Adding the relation can fail on the
                // data or its constraints, and such failures are logged and reported as false.
                DataRelation relation = new DataRelation(null, parentColumns, childColumns);
                dataSet.Relations.Add(relation);
            }
            catch (DbException exc)
            {
                LogManager.Instance.LogEngine.WriteException(exc);
                return false;
            }
            catch (DataException exc)
            {
                LogManager.Instance.LogEngine.WriteException(exc);
                return false;
            }
            catch (ArgumentException exc)
            {
                LogManager.Instance.LogEngine.WriteException(exc);
                return false;
            }
            return true;
        }
    }
}
