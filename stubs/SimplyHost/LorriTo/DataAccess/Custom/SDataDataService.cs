// Stand-in for the host accounting program's LorriTo.DataAccess.Custom.SDataDataService: the look-ups of
// the sync in the company database.
using System;
using System.Data;
using Sage.DALRONO.RALNONO.Framework.DataAccess;

namespace LorriTo.DataAccess.Custom
{
    public partial class SDataDataService
    {
        /// <summary>The id of the invoicing-service tax of the name, rate and precedence; 0 when there is none.</summary>
        public int GetSDataTaxId(string name, double rate, short precedence)
        {
            return CustomQuery.ScalarId("SELECT lId FROM tSDataTax WHERE sName = ? AND dRate = ? AND nPrecedence = ?", name, rate, precedence);
        }

        /// <summary>The id of the customer's (not reversed) invoice of the number; 0 when there is none.</summary>
        public int GetInvoiceIdFromNameAndInvoiceNumber(int customerId, string invoiceNumber)
        {
            return CustomQuery.ScalarId("SELECT lId FROM tSalInv WHERE lCusId = ? AND sInvNum = ? AND bReversed = 0", customerId, invoiceNumber ?? string.Empty);
        }

        /// <summary>The id of the customer's receipt of the number; 0 when there is none.</summary>
        public int GetReceiptHeaderIdFromNameAndRcptNumber(int customerId, string receiptNumber)
        {
            return CustomQuery.ScalarId("SELECT lId FROM tRcptHdr WHERE lCusId = ? AND sRcptNum = ?", customerId, receiptNumber ?? string.Empty);
        }
    }

    public class CustomerDataService
    {
        /// <summary>The number of invoices and receipts of the customer.</summary>
        public int NumTransForOne(int customerId)
        {
            return CustomQuery.ScalarId("SELECT (SELECT COUNT(*) FROM tSalInv WHERE lCusId = ?) + (SELECT COUNT(*) FROM tRcptHdr WHERE lCusId = ?)", customerId, customerId);
        }
    }

    /// <summary>A query of one number, with its values as parameters, on the connection of the running transaction if any.</summary>
    internal static class CustomQuery
    {
        public static int ScalarId(string sql, params object[] values)
        {
            bool owned;
            DbOperationContext operation = ConnectionManager.Instance.CurrentOperation(out owned);
            try
            {
                using (IDbCommand command = operation.CreateCommand(sql))
                {
                    foreach (object value in values)
                    {
                        EntityDLO.AddParameter(command, "P" + command.Parameters.Count, TypeOf(value), value);
                    }
                    object result = command.ExecuteScalar();
                    return result == null || result is DBNull ? 0 : Convert.ToInt32(result);
                }
            }
            finally
            {
                if (owned)
                {
                    operation.Dispose();
                }
            }
        }

        private static DbType TypeOf(object value)
        {
            if (value is int)
                return DbType.Int32;
            if (value is short)
                return DbType.Int16;
            if (value is double)
                return DbType.Double;
            return DbType.String;
        }
    }
}
