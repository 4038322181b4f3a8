/*
 * Adds the US payroll and tITLULI relations on top of the shared set; CreateSimplyRelation picks
 * this set only when the schema's country is Country_US.
 */
using System.Data;

namespace Simply.Conversion.Verification
{
    class SimplyRelation_14001US : SimplyRelation_14001
    {
        public override void SetupRelationships(DataSet dataSet)
        {
				string[] rootColumnNames = null;
				string[] childColumnNames = null;

				// The shared relations go in before the US ones, and both sets feed the same
				// DataSet.Relations collection.
				base.SetupRelationships(dataSet);

				rootColumnNames = new string[2];
				childColumnNames = new string[2];

				// for US, we have a view named tPyDetU that unions the two pay period details tables together
				rootColumnNames[0] = "lId";
				rootColumnNames[1] = "lEmpId";
				childColumnNames[0] = "lDetId";
				childColumnNames[1] = "lEmpId";
				// Here the detail tables hang off tPyDetU, while tPyDet is a child of tEmpUS
				// below. The orphan query for tPyDet1 therefore joins only up to tPyDetU, which is
				// never a child.
				AddRelationship(dataSet, "tPyDetU", rootColumnNames, "tPyDet1", childColumnNames);

				rootColumnNames = new string[2];
				childColumnNames = new string[2];

				rootColumnNames[0] = "lId";
				rootColumnNames[1] = "lEmpId";
				childColumnNames[0] = "lDetId";
				childColumnNames[1] = "lEmpId";
				AddRelationship(dataSet, "tPyDetU", rootColumnNames, "tPyDet2", childColumnNames);

				rootColumnNames = new string[1];
				childColumnNames = new string[1];

				rootColumnNames[0] = "lId";
				childColumnNames[0] = "lTransId";
				AddRelationship(dataSet, "tPyDetU", rootColumnNames, "tPrlDptA", childColumnNames);

				rootColumnNames = new string[1];
				childColumnNames = new string[1];

				rootColumnNames[0] = "lId";
				childColumnNames[0] = "lEmpId";
				AddRelationship(dataSet, "tEmpUS", rootColumnNames, "tPyDet", childColumnNames);


				rootColumnNames = new string[2];
				childColumnNames = new string[2];

				rootColumnNames[0] = "lITRecId";
				rootColumnNames[1] = "nLineNum";
				childColumnNames[0] = "lITRecId";
				childColumnNames[1] = "nLineNumAc";
				// Unlike the Canadian set, the tITLULI children join on two columns. The line
				// number pairs with nLineNumAc in tITLULiP and with nLineNum in tITLULiT.
				AddRelationship(dataSet, "tITLULI", rootColumnNames, "tITLULiP", childColumnNames);
            
				rootColumnNames = new string[2];
				childColumnNames = new string[2];

				rootColumnNames[0] = "lITRecId";
				rootColumnNames[1] = "nLineNum";
				childColumnNames[0] = "lITRecId";
				childColumnNames[1] = "nLineNum";
				AddRelationship(dataSet, "tITLULI", rootColumnNames, "tITLULiT", childColumnNames);
        }
    }
}
