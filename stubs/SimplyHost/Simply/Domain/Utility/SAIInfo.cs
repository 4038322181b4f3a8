// Stand-in for the host accounting program's Simply.Domain.Utility.SAIInfo: where the program keeps the
// repository of its business intelligence reports, one for English and one for French, in the
// program's folder.
using System;
using System.IO;

namespace Simply.Domain.Utility
{
    public static class SAIInfo
    {
        public static string RepositoryPath_EN
        {
            get { return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Repository"); }
        }

        public static string RepositoryPath_FR
        {
            get { return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "RepositoryFR"); }
        }
    }
}
