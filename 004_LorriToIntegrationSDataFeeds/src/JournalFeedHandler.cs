using Sage.Common.Syndication;
using Simply.Domain;
using Simply.Domain.Journals;
using Simply.Domain.Journals.DataMapping;
using Simply.Domain.Utility;
using LorriTo.Domain.Entities;
using LorriTo.Domain.Entities.Support;
using LorriTo.DataTypes;

namespace LorriTo.Integration.SData.Feeds
{
	/// <summary>This is a specific implementation of the FeedHandler for <see cref="JournalModel"/>.
	/// It provides all the functionality to work with the Simply data model. For example, there is a ModelDataMapper
	/// to marshal the information back and forth between the Simply model and its data container.
	/// </summary>
	public abstract class JournalFeedHandler : FeedHandler
	{
		#region FeedHandler Members
		/// <summary>This is an implementation of an abstract method. The specific handler should implement the method.</summary>
		/// <param name="id">The Unique ID of the resource.</param>
		/// <returns>The Local data node for the resource found by the given Unique ID.</returns>
		protected override object LoadLocalResource(int id)
		{
            if (id == 0) return null;

            IAlert existingAlert = SimplySystem.Instance.AlertInstance;
            SimplySystem.Instance.AlertInstance = new DomainPostingAlert();

            //If we are using a default, it is possible for a Light edition
            //to get an existing Journal even if there are none.
            bool useDefaultReturn = JournalAlert.Instance.UseDefaultReturn;
            JournalAlert.Instance.UseDefaultReturn = true;

            JournalModel model = null;

            try
            {
                model = GetJournalModel(id);
            }
            finally
            {
                SimplySystem.Instance.AlertInstance = existingAlert;
                JournalAlert.Instance.UseDefaultReturn = useDefaultReturn;
            }

			if (null == model)
				return null;

            ModelDataMapper mapper = CreateModelDataMapper();
            mapper.LoadDataContainer(model);


            ((GenericModel)model).UnregisterEvents();


            return mapper.DataContainer;

		}
		#endregion

        protected abstract ModelDataMapper CreateModelDataMapper();
        protected abstract JournalModel GetJournalModel(int resourceId);
        
	}
}
