/*
 * Specializes the generic syndication Feed for sales return entries, adding only a parameterless
 * constructor.
 */
using Sage.Common.Syndication;
using System.Dynamic;

namespace LorriTo.Integration.SData.Feeds.GCRM
{
    public class salesReturnTypeFeed : Feed<salesReturnTypeFeedEntry>
    {
        public salesReturnTypeFeed() { }
    }

} 
