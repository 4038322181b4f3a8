// Stand-in for the host accounting program's Simply.Domain.Journals.JournalModel: the model behind a
// journal screen: the entry it shows (its data container) and its posting.
using Simply.Domain.Journals.DataMapping;

namespace Simply.Domain.Journals
{
    public abstract class JournalModel : GenericModel
    {
        /// <summary>True when the posting asks no confirmation of the user.</summary>
        public bool SuppressTransactionConfirmation { get; set; }

        /// <summary>The journal's entry.</summary>
        public JournalDataContainer Container { get; set; }

        /// <summary>Posts the entry; false (after an alert) when it can't be posted.</summary>
        public abstract bool PostJournal(GridValidEventArgs e);
    }
}
