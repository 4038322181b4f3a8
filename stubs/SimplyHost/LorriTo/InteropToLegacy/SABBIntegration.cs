// Stand-in for the host accounting program's LorriTo.InteropToLegacy.SABBIntegration: what the program keeps
// in memory of its invoicing-service integration, here the SData node that its invoices are sent to.
namespace LorriTo.InteropToLegacy
{
    public static class SABBIntegration
    {
        private static int s_sendInvoiceNode;

        /// <summary>The SData node (tSDataNode) of the invoicing-service account; 0 when there is none.</summary>
        public static int SendInvoiceNode
        {
            get { return s_sendInvoiceNode; }
        }

        public static void SetSendInvoiceNodeInMemory(int nodeId)
        {
            s_sendInvoiceNode = nodeId;
        }
    }
}
