/*
 * Adds the parent-child relationships common to both country sets, each keyed on one to three
 * columns. The US and Canadian subclasses call this first and then add their own payroll and
 * tITLULI relations. The order in which relations are added matters to the orphan check, which
 * follows the first relation whose child is a given table.
 */
using System.Data;

namespace Simply.Conversion.Verification
{
    // the relation clauses for accounting 14001
    abstract class SimplyRelation_14001 : SimplyRelation
    {
        /// <summary>
        /// Every AddRelationship result is ignored, so a database missing one of these tables
        /// simply gets fewer relations. New arrays are made before each call, sized to that key's
        /// column count.
        /// </summary>
        public override void SetupRelationships(DataSet dataSet)
        {
				string[] columnNames = { "lId" };
				string[] columnNames2 = { "lBRSumId" };
				AddRelationship(dataSet, "tBRSum", columnNames, "tBRTr", columnNames2);
				
				columnNames = new string[1];
				columnNames2 = new string[1];

				columnNames[0] = "lId";
				columnNames2[0] = "lBRSumId";
				AddRelationship(dataSet, "tBRSum", columnNames, "tBRSumJE", columnNames2);

				columnNames = new string[1];
				columnNames2 = new string[1];

				columnNames[0] = "lId";
				columnNames2[0] = "lCusTrId";
				AddRelationship(dataSet, "tCusTr", columnNames, "tCusTrDt", columnNames2);

				columnNames = new string[1];
				columnNames2 = new string[1];

				columnNames[0] = "lId";
				columnNames2[0] = "lITRecId";
            
				// tITRec is the parent of tITRLine and tITLU through lITRecId. tITRec is never a
				// child in any set, so a parent walk from these tables ends at it.
				AddRelationship(dataSet, "tITRec", columnNames, "tITRLine", columnNames2);

				columnNames = new string[1];
				columnNames2 = new string[1];

				columnNames[0] = "lId";
				columnNames2[0] = "lITRecId";

				AddRelationship(dataSet, "tITRec", columnNames, "tITLU", columnNames2);

				columnNames = new string[1]; 
				columnNames2 = new string[1];

				columnNames[0] = "lITRecId";
				columnNames2[0] = "lITRecId";

				// tITLU acts as parent through its own lITRecId, so tITLULi chains to tITLU and
				// then to tITRec, which gives two joins in the orphan query.
				AddRelationship(dataSet, "tITLU", columnNames, "tITLULi", columnNames2);

				columnNames = new string[1]; 
				columnNames2 = new string[1];

				columnNames[0] = "lITRecId";
				columnNames2[0] = "lITRecId";

				AddRelationship(dataSet, "tITLU", columnNames, "tITLUToT", columnNames2);

				columnNames = new string[2];  
				columnNames2 = new string[2];

                columnNames[0] = "lId";
                columnNames[1] = "lCompId";
                columnNames2[0] = "lJEntId";
                columnNames2[1] = "lCompId";
                // Composite keys pair by position: tJourEnt.lId matches tJEntAct.lJEntId, and
                // lCompId matches lCompId.
                AddRelationship(dataSet, "tJourEnt", columnNames, "tJEntAct", columnNames2);

                columnNames = new string[3];
                columnNames2 = new string[3];

                columnNames[0] = "lJEntId";
                columnNames[1] = "nLineNum";
                columnNames[2] = "lCompId";
                columnNames2[0] = "lJEntId";
                columnNames2[1] = "nLineNumAc";
                columnNames2[2] = "lCompId";
                // The project rows name their line column nLineNumAc, so tJEntAct.nLineNum is
                // matched against it; tJEntTax below uses nLineNum on both sides.
                AddRelationship(dataSet, "tJEntAct", columnNames, "tJEntPrj", columnNames2);

                columnNames = new string[3];
                columnNames2 = new string[3];
    
                columnNames[0] = "lJEntId";
                columnNames[1] = "nLineNum";
                columnNames[2] = "lCompId";
                columnNames2[0] = "lJEntId";
                columnNames2[1] = "nLineNum";
                columnNames2[2] = "lCompId";
                
                AddRelationship(dataSet, "tJEntAct", columnNames, "tJEntTax", columnNames2);

                columnNames = new string[2];
                columnNames2 = new string[2];

                columnNames[0] = "lId";
                columnNames[1] = "lCompId";
                columnNames2[0] = "lJEntId";
                columnNames2[1] = "lCompId";
                
                // tJEntLY and its children repeat the tJourEnt pattern with the same key columns.
                AddRelationship(dataSet, "tJEntLY", columnNames, "tJEntLYA", columnNames2);

                columnNames = new string[3];
                columnNames2 = new string[3];

                columnNames[0] = "lJEntId";
                columnNames[1] = "nLineNum";
                columnNames[2] = "lCompId";
                columnNames2[0] = "lJEntId";
                columnNames2[1] = "nLineNumAc";
                columnNames2[2] = "lCompId";
                AddRelationship(dataSet, "tJEntLYA", columnNames, "tJEntLYP", columnNames2);

                columnNames = new string[3];
                columnNames2 = new string[3];

                columnNames[0] = "lJEntId";
                columnNames[1] = "nLineNum";
                columnNames[2] = "lCompId";
                columnNames2[0] = "lJEntId";
                columnNames2[1] = "nLineNum";
                columnNames2[2] = "lCompId";
                AddRelationship(dataSet, "tJEntLYA", columnNames, "tJEntLYT", columnNames2);

                columnNames = new string[1];
                columnNames2 = new string[1];

                columnNames[0] = "lId";
                columnNames2[0] = "lVenTrId";

                // tVenTr to tVenTrDt mirrors tCusTr to tCusTrDt, keyed on the single id column.
                AddRelationship(dataSet, "tVenTr", columnNames, "tVenTrDt", columnNames2);
        }
    }
}
