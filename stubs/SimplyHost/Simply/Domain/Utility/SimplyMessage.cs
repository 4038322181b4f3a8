// Stand-in for the host accounting program's Simply.Domain.Utility.SimplyMessage: a message of the program,
// by id, with its text (given, or the text of a key of the language strings).
namespace Simply.Domain.Utility
{
    public enum SimplyMessageId
    {
        CUSTOM = 0,
        BillingBossInvalidAccount,
        SDATA_INVOICE_TOTAL_DIFFERENCE
    }

    public partial class SimplyMessage
    {
        public SimplyMessage(SimplyMessageId id, string message)
        {
            Id = id;
            Message = message;
        }

        public SimplyMessage(SimplyMessageId id, string section, string key)
            : this(id, SimplyLanguage.Instance.GetString(section, key))
        {
        }

        public SimplyMessageId Id { get; private set; }

        public string Message { get; private set; }

        public override string ToString()
        {
            return Message;
        }
    }
}
