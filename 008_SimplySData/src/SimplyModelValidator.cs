/*
 * Checks that every string property of an object survives a Windows-1252 round trip, logging each
 * one that does not against the owning composite model. A single shared instance is created
 * lazily. ValidateString is virtual and the constructor protected, so subclasses can change the
 * encoding rule.
 */
using System;
using System.Text;
using System.Reflection;
using System.Xml.Serialization;

using Sage.Common.Syndication;

using LorriTo.Integration.SData.Feeds;
using Simply.SData.Utility;
using Simply.Domain.Utility;

using Sage.DALRONO.RALNONO.Framework.BusinessLogic;


namespace Simply.SData
{
    public class SimplyModelValidator
    {
        /// <summary>
        /// Characters with no Windows-1252 mapping are replaced during encoding, so the decoded
        /// text differs from the input and the check fails.
        /// </summary>
        protected virtual bool ValidateString(string input, out string output)
        {
            Encoding systemEncoding = Encoding.GetEncoding("Windows-1252");

            byte[] bInput = systemEncoding.GetBytes(input);

            output = systemEncoding.GetString(bInput);

            if (input.Equals(output))
                return true;
            else
                return false;
        }


        static SimplyModelValidator m_instance;

        protected SimplyModelValidator()
        {
        }

        public static SimplyModelValidator Instance
        {
            get
            {
                if (m_instance == null)
                    m_instance = new SimplyModelValidator();

                return m_instance;
            }
        }

        /// <summary>
        /// Every public property is examined, except those marked XmlIgnore. Only string properties
        /// can fail, and a null string is treated as empty, so it passes. The loop does not stop at
        /// the first failure, so every invalid field is logged before false is returned.
        /// </summary>
        public bool ValidateSyncFields(object obj, SimplyCompositeModel model)
        {
            Type type = obj.GetType();
            bool bOut = true;

            foreach (PropertyInfo propertyInfo in type.GetProperties())
            {
                if (CRCProvider.HasCustomAttribute<XmlIgnoreAttribute>(propertyInfo))
                    continue;

                bool flag = true;
                if (propertyInfo.PropertyType == typeof(string))
                {
                    string sInput = (string)propertyInfo.GetValue(obj, null);
                    if (sInput == null)
                        sInput = string.Empty;

                    string sOutput = string.Empty;
                    flag = ValidateString(sInput, out sOutput);

                    if (!flag)
                    {
                        SDataLogger.Instance.AddError(model.GetName(),
                            string.Format(SimplyLanguage.Instance.GetString("NET_BBIntegration", "INVALID_CHARACTERS"), sInput),
                            model.GetRecordType());
                    }
                }

                if (!flag)
                {
                    bOut = false;
                }
            }

            return bOut;
        }
    }
}
