// Stand-in for the host accounting program's LorriTo.InteropToLegacy.SAWindowManager: the program's windows.
// There are none here; of the invoicing-service session it keeps, the node in memory is let go.
namespace LorriTo.InteropToLegacy
{
    public static class SAWindowManager
    {
        /// <summary>Ends the program's session with the invoicing-service account.</summary>
        public static void ClearBillingBossSession()
        {
            SABBIntegration.SetSendInvoiceNodeInMemory(0);
        }
    }
}
