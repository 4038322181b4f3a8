/*
 * Connects the reporting host to this application by building one repository, licensing, feature,
 * white-labelling and event object and handing each out through an overridden property. The
 * licensing and white-labelling objects keep a reference to this bridge so they can read its
 * session variables. Reading Repository first copies the session language into the static
 * SAILanguageCode. Setting CultureCode copies the culture into the static SAICultureInfo. The
 * other classes read those two statics.
 */
using Evdavia.NET;
using Evdavia.NET.Types;
using Evdavia.NET.Integration.Interfaces;
using Evdavia.NET.Integration.Base;

using Simply.ResourcePool;
using Simply.Domain.Utility;

namespace LorriTo.BI.Integration
{
	public class Bridge : Evdavia.NET.Integration.Base.Base
	{
		Repository m_repos;
		Licensing m_licensing;
        FeatureSupport m_features;
		WhiteLabelling m_whitelabel;
        Eventing m_events;

		public Bridge()
        {
			m_repos = new Repository();
			// Passing this lets Licensing and WhiteLabelling read SessionVariables on each
			// property read, so they see values set after construction.
			m_licensing = new Licensing(this);
			m_features = new FeatureSupport();
			m_whitelabel = new WhiteLabelling(this);
            m_events = new Eventing();
        }

		//Common properties for .NET and COM
		public override eConnectionTypes DatabaseSystemType
		{
			get { return (DatabaseType.MyDatabaseType); }
		}


		public override IRepository Repository
		{
			// Refreshing the language before returning means the repository's Path, MetaDataCAB
			// and TemplatesCAB pick French files only if the session asks for French at that
			// moment.
			get { SetLanguageCode(); return (m_repos); }
		}


        public override ILicensor Licensing
        {
			get { return (m_licensing); }
        }

        public override IWhiteLabelling WhiteLabelling
        {
			get { return (m_whitelabel); }
        }

        public override IEvdaviaEvents AppEvents
        {
            get
            {
                return m_events;
            }
        }

        public override IFeatureSupport FeautrueSupport
        {
            get { return m_features; }
        }

        public override string CultureCode
        {
            set
            {
                // The value goes to both the base class and the static SAICultureInfo.Code, which
                // the image and alias lookups read.
                base.CultureCode = value;
                SAICultureInfo.Code = value;
            }
        }

        // Set the language used in the repository based on the session variable setting.
        private void SetLanguageCode()
        {
            if (SessionVariables == null)
                return;

            if (!SessionVariables.ContainsKey("@SIMLANGUAGECODE@"))
                return;

            // The comparison ignores case, so a session value "french" matches the enum name
            // French. Any other value except Spanish falls through to English, while a null
            // variable set or a missing key leaves the last code unchanged.
            if ((string.Compare(SimplyLanguage.LANGUAGE.French.ToString(), SessionVariables["@SIMLANGUAGECODE@"].Value, true)) == 0)
            {
                SAILanguageCode.Code = SimplyLanguage.LANGUAGE.French;
                return;
            }

            if ((string.Compare(SimplyLanguage.LANGUAGE.Spanish.ToString(), SessionVariables["@SIMLANGUAGECODE@"].Value, true)) == 0)
            {
                SAILanguageCode.Code = SimplyLanguage.LANGUAGE.Spanish;
                return;
            }

            SAILanguageCode.Code = SimplyLanguage.LANGUAGE.English;
        }
	}
}
