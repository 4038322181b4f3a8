// Stand-in for the host accounting program's LorriTo.Common.MiscDll, its helpers of names and
// numbers (a partial class: each member the parts call may stand in its own file).
namespace LorriTo.Common
{
    public static partial class MiscDll
    {
        /// <summary>
        /// Splits a full name at its last space: the words before it are the first name, the last
        /// word the last name; a name of one word is a last name.
        /// </summary>
        public static void FindFirstLastName(string name, ref string firstName, ref string lastName)
        {
            string full = (name ?? string.Empty).Trim();
            int space = full.LastIndexOf(' ');
            firstName = space < 0 ? string.Empty : full.Substring(0, space).TrimEnd();
            lastName = full.Substring(space + 1);
        }
    }
}
