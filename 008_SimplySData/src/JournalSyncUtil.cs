using System;
using LorriTo.Domain.Entities;
using LorriTo.Domain.Entities.Support;
using Sage.Common.Syndication;
using LorriTo.Integration.SData.Feeds.GCRM;
using Simply.Domain;
using Simply.Domain.Journals;
using Simply.Domain.Journals.DataMapping;
using Simply.Domain.Journals.APARJournals;
using Simply.Domain.Journals.APARJournals.ARJournals;
using Simply.Domain.Utility;

namespace Simply.SData
{
    /// <summary>
    /// Sync helper for Journal module.
    /// </summary>
    public abstract class JournalSyncUtil : SyncUtil
    {
        /// <summary>
        /// Compute the new CRC-32 value for the given journal resource.
        /// Note: Although CRM will do its best to review and reuse any existing CRC-32 value in any
        /// response entries, it may need to generate a new CRC-32 value for entries corresponding to
        /// new requests. The following method specifies the algorithm that should be used to generate
        /// new CRC-32 values whenever it is requested.
        /// </summary>
        protected override string GetNewCRC32(System.Int32 resourceId)
        {
            ModelDataMapper dataMapper = CreateModelDataMapper();
            IAlert initialAlertimplPoster = SimplySystem.Instance.AlertInstance;
            SimplySystem.Instance.AlertInstance = new DomainPostingAlert();
            bool journalAlertReturn = JournalAlert.Instance.UseDefaultReturn;
            JournalAlert.Instance.UseDefaultReturn = true;
            try
            {
                var journalModel = GetJournalModel(resourceId);
                dataMapper.LoadDataContainer(journalModel);
                journalModel.UnregisterEvents();
            }
            finally
            {
                SimplySystem.Instance.AlertInstance = initialAlertimplPoster;
                JournalAlert.Instance.UseDefaultReturn = journalAlertReturn;
            }
            return CRCProvider.ComputeEtag(dataMapper.DataContainer);
        }
        protected abstract Simply.Domain.Journals.DataMapping.ModelDataMapper
            CreateModelDataMapper();
        protected abstract Simply.Domain.Journals.JournalModel GetJournalModel
            (System.Int32 resourceId);
        
    }
}
