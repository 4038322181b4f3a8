using Simply.ResourcePool;
using Simply.Domain.Utility;

using Evdavia.NET;
using Evdavia.NET.Types;
using Evdavia.NET.Integration.Interfaces;
using Evdavia.NET.Integration.Base;

namespace LorriTo.BI.Integration
{
	internal class Repository : MyRepository
	{
        // Return the correct path to use for the repository
        // depending on whether we are ENGLISH or FRENCH
		public override string Path
		{
            get
            {
                if (SAILanguageCode.Code == SimplyLanguage.LANGUAGE.French)
                {
                    return SAIInfo.RepositoryPath_FR;
                }

                return SAIInfo.RepositoryPath_EN;
            }
		}

        // Return the correct MetaData to use for the repository
        // depending on whether we are ENGLISH or FRENCH
        public override string MetaDataCAB
        {
	        get
	        {
                if (SAILanguageCode.Code == SimplyLanguage.LANGUAGE.French)
                {
                    return "MetaDataFR.cab";
                }

                return base.MetaDataCAB;
            }
        }

        // Return the correct template to use for the repository
        // depending on whether we are ENGLISH or FRENCH
        public override string TemplatesCAB
        {
	        get
	        {
                if (SAILanguageCode.Code == SimplyLanguage.LANGUAGE.French)
                {
                    return "TemplatesFR.cab";
                }

                return base.TemplatesCAB;
            }
        }
	}
}
