/*
 * Runs one request/response round trip with the module client. DoTransaction calls
 * DoTransactionInternal, which runs the virtual InitRequest and then AssignValue, with each
 * override chaining to the base first. It serializes Request to indented XML kept in XmlReq, sends
 * it through a lazily created ModuleClient and stores the raw ModuleResponse; HandleResponse then
 * turns that reply into an SPSResponse. The Request object is created once in the constructor and
 * kept across calls, while each InitRequest override replaces the sub-objects it owns.
 */
using System;
using System.Text;
using System.Data;
using System.Xml;
using System.Xml.Serialization;
using System.IO;
using System.Diagnostics;
using Simply.Domain;
using LorriTo.Common;
using Simply.Domain.Utility;
using System.Threading;
using SpsModuleSdkCL;

namespace Sage.DALRONO.RALNONO.AllaZo
{
    abstract public class SPSTransaction : ISPSTransaction
    {
        /// <summary>
        /// Base class constructor
        /// </summary>
        /// <param name="data"></param>
        public SPSTransaction(SPSTransactionData data)
        {
            // XmlReq starts as an empty string, so it is not null before the first transaction.
            m_data = data;
            m_xmlReq = string.Empty;
            this.Request = new Request_v1();
        }

        public Request_v1 Request
        {
            set
            {
                m_request = value;
            }
            get
            {
                if (m_request == null)
                    InitRequest();

                return m_request;
            }
        }

        public ModuleClient ModuleClient
        {
            get
            {
                // The client is created on first use and reused for every later call made through
                // this object.
                if (m_moduleClient == null)
                    m_moduleClient = new ModuleClient();

                return m_moduleClient;
            }
        }

        public ModuleResponse ModuleResponse
        {
            set
            {
                m_moduleResponse = value;
            }
            get
            {
                return m_moduleResponse;
            }
        }

        public string XmlReq
        {
            set
            {
                m_xmlReq = value;
            }
            get
            {
                return m_xmlReq;
            }
        }

        protected SPSTransactionData TransData
        {
            get
            {
                return m_data;
            }
        }

        static public bool IsSageExchangeRunning()
        {
            ModuleClient client = new ModuleClient();
            // The module counts as running when it answers "ACK" with the same text. Otherwise the
            // method waits three seconds and asks once more, so a negative answer blocks the
            // caller for at least that long.
            ModuleResponse response = (ModuleResponse) client.GetResponse("ACK");

            if (response.GetResponseText() == "ACK")
                return true;

            Thread.Sleep(3000);
            response = (ModuleResponse) client.GetResponse("ACK");
            return (response.GetResponseText() == "ACK");
        }

        public SPSResponse DoTransaction()
        {
            SPSResponse response = new SPSResponse();

            // Any exception from building, sending or parsing is caught here. It is written to the
            // event log only when SPSConfig.LOGGING is set, and the caller gets the SPSResponse
            // created above instead of an exception.
            try
            {
                response = DoTransactionInternal();
            }
            catch (Exception e)
            {
                if (SPSConfig.LOGGING)
                    EventLog.WriteEntry("Simply", e.ToString(), EventLogEntryType.Error);
            }

            return response;
        }

        virtual protected void InitRequest()
        {
            // Creates a fresh application element on each call, before AssignValue fills its IDs.
            this.Request.Application = new ApplicationType();
        }

        virtual protected void AssignValue()
        {
            // Both IDs come from SimplyLanguage lookups in the "NET_AllaZo" group, so every
            // request type sends the same application values.
            Request.Application.ApplicationID = SimplyLanguage.Instance.GetString("NET_AllaZo", "SPS_APPLICATIONID");
            Request.Application.LanguageID = SimplyLanguage.Instance.GetString("NET_AllaZo", "SPS_LANGUAGEID");
        }

        protected void WriteResultLogEntry(System.Data.DataSet result, System.Text.StringBuilder builder)
        {
            DataRow row = result.Tables[0].Rows[0];
            builder.Append("=== Result ===\r\n");
            builder.Append("Approval Indicator: " + row["APPROVAL_INDICATOR"].ToString() + "\r\n");
            builder.Append("Code: " + row["CODE"].ToString() + "\r\n");
            builder.Append("Message: " + row["MESSAGE"].ToString() + "\r\n");
            builder.Append("Front-End: " + row["FRONT_END_INDICATOR"].ToString() + "\r\n");
            builder.Append("CVV Indicator: " + row["CVV_INDICATOR"].ToString() + "\r\n");
            builder.Append("AVS Indicator: " + row["AVS_INDICATOR"].ToString() + "\r\n");
            builder.Append("RISK Indicator: " + row["RISK_INDICATOR"].ToString() + "\r\n");
            builder.Append("Reference: " + row["REFERENCE"].ToString() + "\r\n");
            builder.Append("Order Number: " + row["ORDER_NUMBER"].ToString() + "\r\n");
            EventLog.WriteEntry("Simply", builder.ToString(), EventLogEntryType.Information);
        }

        private SPSResponse DoTransactionInternal()
        {
            SPSResponse response = new SPSResponse();

            // AssignValue must follow InitRequest, because it writes into the objects InitRequest
            // has just created.
            InitRequest();
            AssignValue();

            StringWriter writer = new StringWriter();
            XmlTextWriter w = new XmlTextWriter(writer);
            w.Formatting = Formatting.Indented;

            // The serializer output is the exact text sent to the module, and XmlReq keeps a copy
            // of it after the call.
            XmlSerializer ser = new XmlSerializer(typeof(Request_v1));
            ser.Serialize(w, this.Request);
            XmlReq = writer.ToString();

            // The raw reply is stored in ModuleResponse before parsing, so it stays available even
            // if HandleResponse throws.
            ModuleResponse = (ModuleResponse) ModuleClient.GetResponse(XmlReq);
            response = HandleResponse(ModuleResponse);

            return response;
        }

        private SPSResponse HandleResponse(ModuleResponse moduleResponse)
        {
            SPSResponse response = new SPSResponse();
            Response_v1 data = new Response_v1();

            // A null or empty reply text leaves data as a default Response_v1; the status code and
            // description are copied either way.
            string xmlRspStr = moduleResponse.GetResponseText();
            if (!string.IsNullOrEmpty(xmlRspStr))
            {
                StringReader reader = new StringReader(xmlRspStr);
                XmlTextReader xmlReader = new XmlTextReader(reader);
                // With no resolver, the reader does not fetch external entities or DTDs referenced
                // by the reply.
                xmlReader.XmlResolver = null;
                XmlSerializer serializer = new XmlSerializer(typeof(Response_v1));
                data = (Response_v1) serializer.Deserialize(xmlReader);
            }

            response.Repsonse   = data;
            response.StatusCode = moduleResponse.GetStatusCode();
            response.StatusDescription = moduleResponse.GetStatusDescription();

            return response;
        }

        // members
        private SPSTransactionData m_data;
        private Request_v1 m_request;
        private ModuleClient m_moduleClient;
        private ModuleResponse m_moduleResponse;
        private string m_xmlReq;
    }
}
