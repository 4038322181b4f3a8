// Stand-in for the payment module SDK's ModuleClient (SpsModuleSdkCL), the client of the payment
// module installed on the machine. No payment service is rebuilt: the stand-in reads each request's
// XML and answers from it, as a billing stand-in answers unpaid: every payment is declined, with the
// request's own reference and amount. Only a test's own call sets Approve. A void or refund that
// names no earlier sale is declined as an unknown reference. The transactions of this process are
// kept in memory for the status queries.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Xml;
using System.Xml.Linq;

[assembly: InternalsVisibleTo("AllaZo.Tests")]

namespace SpsModuleSdkCL
{
    public class ModuleClient
    {
        /// <summary>Set by tests only: the module approves the payments it can.</summary>
        internal static bool Approve;

        /// <summary>Set by tests only: the module answers this text to every request.</summary>
        internal static string Reply;

        private static readonly List<XElement> s_transactions = new List<XElement>();

        public string GetUniqueID()
        {
            return Guid.NewGuid().ToString("N").ToUpperInvariant();
        }

        /// <summary>
        /// "ACK" is echoed (the module is running); anything else is read as a Request_v1 and
        /// answered with a Response_v1.
        /// </summary>
        public ModuleResponse GetResponse(string request)
        {
            if (Reply != null)
                return new ModuleResponse(Reply, 0, "OK");
            if (request == "ACK")
                return new ModuleResponse("ACK", 0, "OK");

            XElement req;
            try
            {
                req = XElement.Parse(request);
            }
            catch (XmlException e)
            {
                return new ModuleResponse(string.Empty, 1, "Request not read: " + e.Message);
            }
            if (req.Name != "Request_v1")
                return new ModuleResponse(string.Empty, 1, "Request not read: " + req.Name);

            XElement rsp = new XElement("Response_v1");
            lock (s_transactions)
            {
                XElement payments = req.Element("Payments");
                if (payments != null)
                    rsp.Add(new XElement("PaymentResponses",
                        payments.Elements("PaymentType").Select(p => Pay(p.Element("TransactionBase"))).ToList()));
                XElement queries = req.Element("TransactionStatusQueries");
                if (queries != null)
                    rsp.Add(new XElement("TransactionStatusQueryResponses",
                        queries.Elements("TransactionStatusQueryType").Select(q => Query((string) q.Element("TransactionID"))).ToList()));
            }
            return new ModuleResponse(rsp.ToString(), 0, "OK");
        }

        private static XElement Pay(XElement t)
        {
            string id = (string) t.Element("TransactionID");
            string type = (string) t.Element("TransactionType");
            string reference = (string) t.Element("Reference1");
            string van = (string) t.Element("VANReference");

            XElement sale = null;
            if (type == "04")          // void: the earlier transaction by its ID and VAN reference
                sale = s_transactions.LastOrDefault(r => (string) r.Element("TransactionID") == id
                    && (string.IsNullOrEmpty(van) || (string) r.Element("VANReference") == van));
            else if (type == "17")     // refund: the earlier sale of the same order
                sale = s_transactions.LastOrDefault(r => (string) r.Element("TransactionType") == "11"
                    && (string) r.Element("Reference1") == reference);

            string indicator = "D", code = "05", message = "DECLINED";
            if ((type == "04" || type == "17") && sale == null)
            {
                code = "25";
                message = "UNKNOWN REFERENCE";
            }
            else if (Approve && (sale == null || (string) sale.Element("ApprovalIndicator") == "A"))
            {
                indicator = "A";
                code = "00";
                message = "APPROVED";
                if (string.IsNullOrEmpty(van))
                    van = Guid.NewGuid().ToString("N").Substring(0, 10).ToUpperInvariant();
            }

            XElement result = Result(id, type, reference, (string) t.Element("Amount") ?? "0", van, indicator, code, message);
            s_transactions.Add(result);
            return result;
        }

        private static XElement Query(string id)
        {
            XElement found = s_transactions.LastOrDefault(r => (string) r.Element("TransactionID") == id);
            return found != null ? new XElement(found) : Result(id, null, null, "0", null, "D", "25", "UNKNOWN REFERENCE");
        }

        private static XElement Result(string id, string type, string reference, string amount, string van,
            string indicator, string code, string message)
        {
            return new XElement("TransactionResultType",
                id == null ? null : new XElement("TransactionID", id),
                type == null ? null : new XElement("TransactionType", type),
                reference == null ? null : new XElement("Reference1", reference),
                new XElement("Amount", amount),
                van == null ? null : new XElement("VANReference", van),
                new XElement("ApprovalIndicator", indicator),
                new XElement("Code", code),
                new XElement("Message", message));
        }
    }
}
