namespace Sage.DALRONO.RALNONO.AllaZo
{
    /// <summary>
    /// The payment module's answer, read from XML by SPSTransaction: a result for each payment of
    /// the request and one for each status query.
    /// </summary>
    public class Response_v1
    {
        public TransactionResultType[] PaymentResponses { get; set; }
        public TransactionResultType[] TransactionStatusQueryResponses { get; set; }
    }

    public class TransactionResultType
    {
        public string TransactionID { get; set; }
        public string TransactionType { get; set; }
        public string Reference1 { get; set; }
        public double Amount { get; set; }
        public string VANReference { get; set; }
        /// <summary>"A" approved, "D" declined.</summary>
        public string ApprovalIndicator { get; set; }
        public string Code { get; set; }
        public string Message { get; set; }
    }
}
