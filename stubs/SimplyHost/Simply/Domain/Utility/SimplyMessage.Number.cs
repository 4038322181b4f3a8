// Stand-in for the host accounting program's Simply.Domain.Utility.SimplyMessage (see SimplyMessage.cs): a
// message of a given text with the number the program gives it.
namespace Simply.Domain.Utility
{
    public partial class SimplyMessage
    {
        public SimplyMessage(SimplyMessageId id, string message, int number)
            : this(id, message)
        {
            Number = number;
        }

        /// <summary>The program's number of the message; 0 for none.</summary>
        public int Number { get; private set; }
    }
}
