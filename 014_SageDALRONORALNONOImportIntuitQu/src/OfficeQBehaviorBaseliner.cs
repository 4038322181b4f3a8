using System;
using System.Xml;
using System.Collections.Specialized;
using System.Text;
using System.Text.RegularExpressions;
using Sage.DALRONO.RALNONO.Framework.DataTypes;

namespace Sage.DALRONO.RALNONO.Import.Intuit.QuickBooks
{
    /// <summary>
    /// The behavior baseliner inherited from DatablocBehaviorBaseliner and customized for OfficeQReader
    ///     Note: Adding only changed or added methods
    /// </summary>
    public class OfficeQBehaviorBaseliner : DalronexBehaviorBaseliner
    {
        #region Constructors
        public OfficeQBehaviorBaseliner(IReader reader)
            : base(reader)
        {}
        #endregion

        #region Protected methods

        /// <summary>
        /// Gets the lookup table's integer primary key value
        /// </summary>
        /// <param name="entityNode">Internal entityNode</param>
        /// <param name="record">internal record the be manipulated to by manipulate accordingly</param>
        /// <returns>int</returns>
        protected int GetLookupTypeKeyValue(XmlNode entityNode, string record)
        {
            string column = entityNode.Attributes.GetNamedItem("key").Value.ToString();
            string sourceLookupTypeName = entityNode.FirstChild.Attributes.GetNamedItem("entity").Value;
            string sourceLookupTypeIDName = entityNode.FirstChild.Attributes.GetNamedItem("listTypeKey").Value;

            string sourceRecord = string.Empty;
            RepresentativeQBTables sourceLookup = (RepresentativeQBTables)Enum.Parse(typeof(RepresentativeQBTables), sourceLookupTypeName);
            int lookupIndex = Convert.ToInt32(m_reader.GetColumnValue(record, column));
            m_reader.FindRecordByKey(sourceLookup, lookupIndex, ref sourceRecord, false);

            return Convert.ToInt32(m_reader.GetColumnValue(sourceRecord, sourceLookupTypeIDName));
        }
        /// <summary>
        ///  Gets the source record for the entity in the xml bound to this code.
        /// </summary>
        /// <param name="substituteNode">internal substitute node used for reading from xml</param>
        /// <param name="lookupTypeKeyValue">internal primary key "value"</param>
        /// <param name="sourceRecord">but populated with the representation as "string"</param>
        protected void GetSourceRecord(XmlNode substituteNode, int lookupTypeKeyValue, ref string sourceRecord)
        {
            string sourceType = substituteNode.Attributes.GetNamedItem("sourceEntity").Value;
            
            RepresentativeQBTables sourceLookup = (RepresentativeQBTables)Enum.Parse(typeof(RepresentativeQBTables), sourceType);
            m_reader.FindRecordByKey(sourceLookup, lookupTypeKeyValue, ref sourceRecord, false);
        }
        /// <summary>
        /// Gets the baselining logic specified in the xml and assigns the values in this record, appropriately.
        /// </summary>
        /// <param name="record">record as string representation that needs to be manipulated by specifying the value for Invoice -> UseTemplate colmn</param>
        protected override void BaselineTransactionData(ref string record)
        {
            XmlNode transactionEntityNode = m_baselineInfoNode.SelectSingleNode(string.Format("descendant::entity [@type=\"{0}\"]",RepresentativeQBTables.TransactionHeaders.ToString()));
            
            if (transactionEntityNode != null)
            {
                int lookupTypeKeyValue = GetLookupTypeKeyValue(transactionEntityNode, record);

                //Get the substitute nodes for this entityType. (may include USA, CANADA, OTHER)
                XmlNodeList substituteNodes = transactionEntityNode.SelectNodes("substitute");
                foreach (XmlNode substituteNode in substituteNodes)
                {
                    string sourceRecord = string.Empty;
                    GetSourceRecord(substituteNode, lookupTypeKeyValue, ref sourceRecord);
                    //get the filters.
                    XmlNodeList columnSubstituteFilters = substituteNode.SelectNodes("child::columns/filters/filter");
                    foreach (XmlNode columnSubstituteFilter in columnSubstituteFilters)
                    {
                        string column = columnSubstituteFilter.Attributes.GetNamedItem("column").Value.ToString();
                        string value = columnSubstituteFilter.Attributes.GetNamedItem("value").Value.ToString();

                        if (m_reader.GetColumnValue(record, column) == value)
                        {
                            //match was found...
                            NameValueCollection recordAsCollection = m_reader.ConvertRecordToMatrix(record);
                            XmlNodeList substituteColumns = columnSubstituteFilter.ParentNode.SelectNodes("following-sibling::column");
                            bool hasBaselinedColumns = true;
                            foreach (XmlNode substituteColumn in substituteColumns)
                            {
                                if (record.IndexOf(substituteColumn.Attributes.GetNamedItem("name").Value.ToString()) > 0)   //but the record doesn't have the column set.
                                {
                                    hasBaselinedColumns = false;
                                    break;
                                }
                            }

                            if (hasBaselinedColumns)
                                //replace the columns with values from the sourceRecord in the collection
                                foreach (XmlNode substituteColumn in substituteColumns)
                                {
                                    string sourceColumn = substituteColumn.Attributes.GetNamedItem("with").Value.ToString();
                                    string replaceWithValue = m_reader.GetColumnValue(sourceRecord, sourceColumn);
                                    recordAsCollection[substituteColumn.Attributes.GetNamedItem("name").Value.ToString()] = replaceWithValue;
                                }
                                
                            //get the collection as record
                            m_reader.ConvertMatrixToRecord(recordAsCollection, ref record);
                            break;
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Gets the baselining logic specified in the xml and assigns the values in this record, appropriately.
        /// </summary>
        /// <param name="transactionType">Needed to generate the matching transaction type from xml</param>
        /// <param name="record">record as string representation that needs to be manipulated by specifying the value for Invoice -> UseTemplate colmn</param>
        protected override void BaselineAddressData(RepresentativeQBTables transactionType, ref string record)
        {
            //explicity find any compound nodes. Who even cares about the parseOn clause for this code.
            XmlNodeList parseNodes = m_baselineInfoNode.SelectNodes(string.Format("descendant::entity [@type=\"{0}\"]/addresses/parse",transactionType.ToString()));
            foreach (XmlNode node in parseNodes)
            {
                NameValueCollection recordAsCollection = m_reader.ConvertRecordToMatrix(record);
                
                NameValueCollection addressColumns = new NameValueCollection();
                for (int i = 0; i < node.Attributes.Count; i++)
                {
                    addressColumns.Add(node.Attributes[i].Name, node.Attributes[i].Value);
                }
               
                ParseAndAssignAddress(addressColumns, recordAsCollection);

                //get the collection as record
                m_reader.ConvertMatrixToRecord(recordAsCollection, ref record);
            }
        }

        /// <summary>
        /// Adds inventory line IDs to the current record based on the NumberofComponents on nGroupCnt.
        /// </summary>
        /// <param name="record">internal record as string representation</param>
        protected override void BaselineInventoryItem(ref string record)
        {
            AddInventoryline(ref record);
        }
        /// <summary>
        ///  Adds Inventoryline record to the internal record for the specified group count.
        /// </summary>
        /// <param name="record">The internal record. This should be item record that has all item group inventory lines available</param>
        protected virtual void AddInventoryline(ref string record)
        {
            string groupcount = m_reader.GetColumnValue(record, "nGroupCnt");
            if (string.IsNullOrEmpty(groupcount))
                return;

            int count = Convert.ToInt32(groupcount);
            if (count <= 0)
                return;

            string inventoryLineRecord = string.Empty;
            int key = Convert.ToInt32(m_reader.GetColumnValue(record, "nKey"));
            m_reader.FindRecordByKey(RepresentativeQBTables.InventoryLine, key, ref inventoryLineRecord, false);
            if (inventoryLineRecord != null)
            {
                ModifyInventoryLineRecord(count,ref inventoryLineRecord);
                //inventoryLineRecord changes to
                //kItem1 222|rCount1 222|kItem2 333|rCount2
                ModifyInventoryLineRecord(count, ref inventoryLineRecord);
                //update the record by adding the inventory line key to this record
                NameValueCollection recordColelction = m_reader.ConvertRecordToMatrix(record);

                recordColelction.Add(m_reader.ConvertRecordToMatrix(inventoryLineRecord));
                m_reader.ConvertMatrixToRecord(recordColelction, ref record);
            }
        }
        protected virtual void ModifyInventoryLineRecord(int count, ref string inventoryLineRecord)
        {
            StringBuilder messageBuilder = new StringBuilder();
            
            string fieldName = string.Empty;
            for (int i = 1; i <= count; i++)
            {
                fieldName = "kItem" + i;
                messageBuilder.Append('\u001E');
                messageBuilder.Append(fieldName);
                messageBuilder.Append('\u001C');
                messageBuilder.Append(m_reader.GetColumnValue(inventoryLineRecord, fieldName));

                fieldName = "rCount" + i;
                messageBuilder.Append('\u001E');
                messageBuilder.Append(fieldName);
                messageBuilder.Append('\u001C');
                messageBuilder.Append(m_reader.GetColumnValue(inventoryLineRecord, fieldName));
            }
            inventoryLineRecord = messageBuilder.ToString();
        }

        /// <summary>
        /// Overriden to add PayrollExt fields to the Employee.
        /// </summary>
        /// <param name="record">the object that represents the 'tweaked' employee</param>
        protected override void BaselineEmployee(ref string record)
        {
            AddPayrollExtensions(ref record);
        }
        /// <summary>
        /// Adds the PayrollExt fields to the Employee, for PayrollOptions and PayrollExt is in a two different data files.
        /// </summary>
        /// <param name="record">the object that represents the 'tweaked' employee</param>
        protected virtual void AddPayrollExtensions(ref string record)
        {
            string payrollExtRecord = string.Empty;
            int key = Convert.ToInt32(m_reader.GetColumnValue(record, "nKey"));
            m_reader.FindRecordByKey(RepresentativeQBTables.PayrollExt, key, ref payrollExtRecord, false);

            NameValueCollection recordColelction = m_reader.ConvertRecordToMatrix(record);
            recordColelction.Add(m_reader.ConvertRecordToMatrix(payrollExtRecord));
            recordColelction.Set("nKey", key.ToString());
            //get the collection as record
            m_reader.ConvertMatrixToRecord(recordColelction, ref record);
        }
        #endregion
          
        #region Available to DatablocBehaviorBaseliner
        /// <summary>
        /// Takes Invoice.ShipTo1 parses and assigns the values to Invoice.ShipTo1, Invoice.ShipTo2, Invoice.ShipTo3, Invoice.ShipTo4, Invoice.ShipTo5, Invoice.INVCity, Invoice.INVState, Invoice.INVZip
        /// </summary>
        /// <param name="addressColumns">information for parsing and assignemtn eg:addressColumns["addressLines"]</param>
        /// <param name="recordAsCollection">source record passed in as a collection representation.</param>
        public void ParseAndAssignAddress(NameValueCollection addressColumns, NameValueCollection recordAsCollection)
        {
            string[] addressLines = new string[5];
            addressLines[0] = string.Format(addressColumns["addressLines"], 1);
            addressLines[1] = string.Format(addressColumns["addressLines"], 2);
            addressLines[2] = string.Format(addressColumns["addressLines"], 3);
            addressLines[3] = string.Format(addressColumns["addressLines"], 4);
            addressLines[4] = string.Format(addressColumns["addressLines"], 5);

            string[] addressLinesValues = new string[5];
            addressLinesValues[0] = recordAsCollection[addressLines[0]];
            addressLinesValues[0] = (addressLinesValues[0] == null) ? string.Empty : addressLinesValues[0].Trim();
            addressLinesValues[1] = recordAsCollection[addressLines[1]];
            addressLinesValues[1] = (addressLinesValues[1] == null) ? string.Empty : addressLinesValues[1].Trim();
            addressLinesValues[2] = recordAsCollection[addressLines[2]];
            addressLinesValues[2] = (addressLinesValues[2] == null) ? string.Empty : addressLinesValues[2].Trim();
            addressLinesValues[3] = recordAsCollection[addressLines[3]];
            addressLinesValues[3] = (addressLinesValues[3] == null) ? string.Empty : addressLinesValues[3].Trim();
            addressLinesValues[4] = recordAsCollection[addressLines[4]];
            addressLinesValues[4] = (addressLinesValues[4] == null) ? string.Empty : addressLinesValues[4].Trim();
            
            //default all 5 line values to empty.
            recordAsCollection[addressLines[0]] = string.Empty;
            recordAsCollection[addressLines[1]] = string.Empty;
            recordAsCollection[addressLines[2]] = string.Empty;
            recordAsCollection[addressLines[3]] = string.Empty;
            recordAsCollection[addressLines[4]] = string.Empty;
                     
            UInt32 processState = 0;
            //for Shipto1 address value is always assigned directly if present.
            if (addressLinesValues[0] != string.Empty)
                recordAsCollection[addressLines[0]] = StringUtilities.Head(addressLinesValues[0],30).Trim();

            //Phase I - Lookup city, state, Zipcode
            for (int i = 4; i >= 1; i--)
            {
                if (addressLinesValues[i] == string.Empty)
                    continue;

                if (processState == 0)
                {
                    if (FindCityStateZip(addressLinesValues[i], recordAsCollection, addressColumns))
                    {
                        addressLinesValues[i] = string.Empty;   //if all three values source1 state1 zip are present clear it from array.
                        processState = 1;
                    }
                }
                else
                    if (processState == 1 && i == 1)
                    {
                        recordAsCollection[addressLines[1]] = StringUtilities.Head(addressLinesValues[1], 30).Trim(); 
                    }
                    else if (processState == 1) //Phase II - assigned values are `head`ed and placed by `tail`ing the value
                    {
                        recordAsCollection[addressLines[2]] = StringUtilities.Head(addressLinesValues[i], 30).Trim();
                        processState = 2;
                    }
                    else if (processState == 2) //Phase III assign the values according to slot in AddressLine2 and AddressLine1
                    {
                        if (recordAsCollection[addressLines[1]] == string.Empty)
                            recordAsCollection[addressLines[1]] = addressLinesValues[i];
                        else
                        {
                            StringBuilder builder = new StringBuilder(recordAsCollection[addressLines[1]]);
                            builder.Insert(0, addressLinesValues[i] + " ");
                            recordAsCollection[addressLines[1]] = StringUtilities.Head(builder,30).Trim();
                        }
                    }
            }
            //Nothing found for CityState zip. So put the AddressLine1 to 4 into a larger string, if its greater than 30 in length, break it in two.
            if (processState == 0)
            {
                StringBuilder builder = new StringBuilder();
                for (int i = 1; i <= 4; i++)
                {
                    if (addressLinesValues[i] != string.Empty)
                        builder.Append(addressLinesValues[i] + " ");
                }
                if (builder.Length > 60)
                {
                    recordAsCollection[addressLines[2]] = builder.ToString(0, 30);
                    recordAsCollection[addressLines[3]] = builder.ToString(30, 30);
                        //unassigned address line that is going to overflow/overwrite... but because there is not saved value here.
                }
                else if (builder.Length > 30)
                {
                    recordAsCollection[addressLines[2]] = builder.ToString(0, 30);
                    recordAsCollection[addressLines[3]] = builder.ToString(30, builder.Length-30);
                        //unassigned address line that is going to overflow/overwrite... but because there is not saved value here.
                }
                else
                {
                    recordAsCollection[addressLines[2]] = builder.ToString().Trim();
                    recordAsCollection[addressLines[3]] = string.Empty;
                        //unassigned address line that is going to overflow/overwrite... but because there is not saved value here.
                }
                recordAsCollection[addressLines[4]] = string.Empty; //unassigned address line that is going to overflow/overwrite... but because there is not saved value here.
            }
        }
        #endregion

        #region Private methods
        
        /// <summary>
        /// Finds out city, state and zip information.
        /// </summary>
        /// <param name="addressLine">address Internal candidate Address string</param>
        /// <param name="recordAsCollection">Record to be updated with new data. This is passed in as reference</param>
        /// <param name="addressColumns">information about the target column names</param>
        /// <returns>true if the addressLine contains zip</returns>
        private bool FindCityStateZip(string addressLine, NameValueCollection recordAsCollection, NameValueCollection addressColumns)
        {
            Match Int32Match;
            Regex zipRegex = new Regex(@"\b\d{5}(?:\s?-\s?\d{4})?\b");
            Regex stateRegex = new Regex(@"\b(?<state>[A-Za-z]{2}\b(?=[^A-Za-z]*$))");
            
            bool zipFound = false;
            if (!zipFound)
            {
                Int32Match = zipRegex.Match(addressLine);
                if (Int32Match.Success)
                {
                    recordAsCollection[addressColumns["zip"]] = Int32Match.Value.Trim();
                    addressLine = Int32Match.Result("$`");
                    zipFound = true;
                }
            }
            if (zipFound)
            {
                Int32Match = stateRegex.Match(addressLine);
                if (Int32Match.Success)
                {
                    recordAsCollection[addressColumns["state"]] = Int32Match.Groups["state"].Value.Replace(",", "").Trim();
                    string city = Int32Match.Result("$`");
                    city = city.Replace(",", "").Trim();
                    recordAsCollection[addressColumns["city"]] = StringUtilities.Head(city, 20).Trim();
                }
                else
                {
                    string sstate = StringUtilities.Head(addressLine, 20).Trim();
                    recordAsCollection[addressColumns["city"]] = sstate;
                }
            }
            return zipFound;
        }

        /// <summary>
        /// Country enumeration
        /// </summary>
        enum Country { USA = 0, Other = 1, Canada = 2 };
        #endregion

    }
}
