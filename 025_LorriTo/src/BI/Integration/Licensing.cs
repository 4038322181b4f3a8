/*
 * Reports licence details to the host mostly from the bridge's session variables, which are read
 * again on each property access. Missing keys fall back to defaults: five report-manager licences,
 * no administrator tool and an empty company name.
 */
using System;
using System.Text;
using System.Globalization;
using System.Windows.Forms;

using Evdavia.NET;
using Evdavia.NET.Types;
using Evdavia.NET.Integration.Interfaces;
using Evdavia.NET.Integration.Base;

using Simply.ResourcePool;

namespace LorriTo.BI.Integration
{
    public class Licensing : MyIntegratedLicensing
    {
        Bridge m_bridge;

        public Licensing(Bridge bridge)
        {
            m_bridge = bridge;
        }

        public override long ReportManagerLicenses
        {
            get 
            {
				if(m_bridge.SessionVariables.ContainsKey("@SAIUserLicenses@"))
					return (Int64.Parse(m_bridge.SessionVariables["@SAIUserLicenses@"].Value));
				else
					return 5;
            }
        }

        public override bool AdministratorToolLicensed
        {
            get
            {
				if(m_bridge.SessionVariables.ContainsKey("@DBAmdinToolLicensed@"))
					return m_bridge.SessionVariables["@DBAmdinToolLicensed@"].Value.Equals("1");
				else
					return false;
            }
        }

		public override string IntegrationKey
		{
			get { return( "YOUR-INTEGRATION-KEY" ); }
		}

		public override string IntegrationPartner
		{
			get
			{
                // The partner name is looked up for a culture built from the upper-cased culture
                // code, e.g. "fr" becomes "FR".
                return (ResourceUtil.GetString("NET_SAI", "SAI_IntegrationPartner",
                    new CultureInfo(SAICultureInfo.Code.ToUpper())));
			}
		}

		public override string RegisteredCompanyName
		{
			get
			{
				if(m_bridge.SessionVariables.ContainsKey("@RegisteredCompanyName@"))
					return m_bridge.SessionVariables["@RegisteredCompanyName@"].Value;
				else
					return string.Empty;
			}
		}

		public override bool OLAPManagerLicensed
		{
			get { return( false ); }
		}
    }
}
