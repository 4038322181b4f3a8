/*
 * Adds the Canadian payroll and tITLULI relations on top of the shared set; CreateSimplyRelation
 * picks this set for any country other than the US.
 */
using System.Data;

namespace Simply.Conversion.Verification
{
    // the relation clauses for can 14001
    class SimplyRelation_14001Can : SimplyRelation_14001
    {
        public override void SetupRelationships(DataSet dataSet)
        {
			 string[] rootColumnNames = null;
			 string[] childColumnNames = null;

			  // The shared relations go in first, and the relations here only add to them.
			  base.SetupRelationships(dataSet);

			  rootColumnNames = new string[2];
			  childColumnNames = new string[2];

			  // for CAN, we have a view named tPyDet that unions the two pay period details tables together
			  rootColumnNames[0] = "lId";
			  rootColumnNames[1] = "lEmpId";
			  childColumnNames[0] = "lDetId";
			  childColumnNames[1] = "lEmpId";
			  // tPyDet is the parent of both detail tables, keyed on (lId, lEmpId) against
			  // (lDetId, lEmpId). It is itself a child of tEmp below, so the orphan query for
			  // tPyDet1 joins tPyDet1, then tPyDet, then tEmp.
			  AddRelationship(dataSet, "tPyDet", rootColumnNames, "tPyDet1", childColumnNames);

			  rootColumnNames = new string[2];
			  childColumnNames = new string[2];

			  rootColumnNames[0] = "lId";
			  rootColumnNames[1] = "lEmpId";
			  childColumnNames[0] = "lDetId";
			  childColumnNames[1] = "lEmpId";
			  AddRelationship(dataSet, "tPyDet", rootColumnNames, "tPyDet2", childColumnNames);

			  rootColumnNames = new string[1];
			  childColumnNames = new string[1];

			  rootColumnNames[0] = "lId";
			  childColumnNames[0] = "lTransId";
			  AddRelationship(dataSet, "tPyDet", rootColumnNames, "tPrlDptA", childColumnNames);

			  rootColumnNames = new string[1];
			  childColumnNames = new string[1];

			  rootColumnNames[0] = "lId";
			  childColumnNames[0] = "lEmpId";
			  AddRelationship(dataSet, "tEmp", rootColumnNames, "tPyDet", childColumnNames);


			  rootColumnNames = new string[1];
			  childColumnNames = new string[1];

			  rootColumnNames[0] = "lITRecId";
			  childColumnNames[0] = "lITRecId";
			  // The parent name differs from tITLULi only in letter case, and a DataSet name
			  // lookup falls back to a case-insensitive match when there is no exact one. The
			  // Canadian child tables join on lITRecId alone.
			  AddRelationship(dataSet, "tITLULI", rootColumnNames, "tITLULiP", childColumnNames);
            
			  rootColumnNames = new string[1];
			  childColumnNames = new string[1];

			  rootColumnNames[0] = "lITRecId";
			  childColumnNames[0] = "lITRecId";
			  AddRelationship(dataSet, "tITLULI", rootColumnNames, "tITLULiT", childColumnNames);
		}
    }
}
