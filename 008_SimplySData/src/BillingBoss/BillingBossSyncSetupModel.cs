/*
 * Runs the setup dialog that links the company to a BillingBoss account, holding the login, the
 * client-email option and the default revenue and bank accounts. Initialize loads the saved SData
 * node and linked accounts and asks SDataFactory for a session that is given this model as its
 * parent, so the session reads Login, Password and DataSetEmail back from here. On OK, the account
 * checks run first, then ValidateAndSave calls the session's login check. Only after that does it
 * compare the stored dataset with the session's BaseUri and ask the user to confirm any switch.
 * SaveToDB then writes the node, the linked accounts and the company settings inside one
 * transaction, and m_accountSwitched carries the user's confirmation from validation to saving.
 * The sync members use the workflow built in Initialize, so Initialize must run before them.
 */
using System;
using System.Web;
using System.Diagnostics;
using System.ComponentModel;
using System.Collections;
using System.Data;
using System.Text;
using System.Globalization;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

using LorriTo.InteropToLegacy;
using Simply.SData.Utility;
using Simply.Domain;
using Simply.Domain.Security;
using Simply.Domain.LedgersUtil;
using Simply.Domain.Utility;
using LorriTo.Domain.Entities;
using LorriTo.Domain.Entities.Collections;
using LorriTo.DataTypes;
using LorriTo.Common.Interfaces;
using LorriTo.Integration.SData.Feeds.BillingBoss;
using LorriTo.Integration.SData.Feeds;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic.DataTypes;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic.Collections;
using CyveVo.DataAccess;
using CyveVo.DataAccess.EntityFilters;
using CyveVo.DataAccess.Custom.EntityFilters;
using Sage.Common.Syndication;
using CyveVo.DataAccess.Custom;
using LorriTo.DataAccess;
using LorriTo.DataAccess.Custom;

namespace Simply.SData.BillingBoss
{
	//------------------------------------------------------------
	public class BillingBossSyncSetupModel : LoginModel, ISyncModel
	{
		//------------------------------------------------------------
		public const int FOCUSLOGIN = 0;
		public const int FOCUSPASSWORD = 1;

        //------------------------------------------------------------
        private static BillingBossSyncSetupModel m_setupModel;

		//------------------------------------------------------------
		private SDataNode m_node = null;
		/// <summary>
		/// Built in Initialize over m_session; it stays null until then, so SynchronizeWithProgress
		/// and GetSyncTaskList need Initialize to have run.
		/// </summary>
		private ISDataSyncWorkflow m_syncWorkflow;
		private SDataSession m_session = null;
		private AccountListModel m_defaultAcctListModel = null;
		private AccountListModel m_defaultBankListModel = null;
		private IAcctNum m_defaultRevAcct = null;
		private IAcctNum m_defaultBankAcct = null;
		/// <summary>
		/// The valid flags follow every later change to the default accounts, through their
		/// setters.
		/// </summary>
		private bool m_defaultRevAcctValid = false;
		private bool m_defaultBankAcctValid = false;
		/// <summary>
		/// The loaded flags only capture, in Initialize, whether the accounts read from
		/// LinkedAccounts were valid at load time.
		/// </summary>
		private bool m_defaultRevAcctLoaded = false;
		private bool m_defaultBankAcctLoaded = false;
		private bool m_syncClientAcct = false;
		private string m_clientEmail = String.Empty;
		/// <summary>
		/// Set in ValidateBillingBossLoginInfo once the user accepts a dataset change or a re-sync.
		/// SaveToDB reads it to clear links to nodes other than the saved one.
		/// </summary>
		private bool m_accountSwitched = false;

		//------------------------------------------------------------
		public BillingBossSyncSetupModel()
		{
			IsEncryptionEnabled = false;
		}

		//------------------------------------------------------------
		public int FocusFieldId
		{
			// Login empty gives FOCUSLOGIN (0); any entered login gives FOCUSPASSWORD (1).
			get { return (Login == "" ? FOCUSLOGIN : FOCUSPASSWORD); }
		}

		//------------------------------------------------------------
		public static BillingBossSyncSetupModel Instance
		{
			get
			{
				if (m_setupModel == null)
				{
					m_setupModel = new BillingBossSyncSetupModel();
				}
				return m_setupModel;
			}
		}

		//------------------------------------------------------------
		public IAcctNum DefaultRevenueAccount
		{
			get
			{
				if (m_defaultRevAcct == null)
				{
					m_defaultRevAcct = VersionFactoryDomainData.Instance.CreateAccountNum();
				}
				return m_defaultRevAcct;
			}
			set
			{
				// The comparison goes through the getter, so the first set compares against a
				// freshly created empty account number rather than null.
				if (!DefaultRevenueAccount.Equals(value))
				{
					PrePropertySet("DefaultRevenueAccount", DefaultRevenueAccount, value);
					try
					{
						// Stores value.Clone() instead of the caller's instance, then recomputes
						// IsDefaultRevAcctValid from the stored copy. The try/finally makes
						// PostPropertySet run even if Clone or IsValid throws.
						m_defaultRevAcct = value.Clone() as IAcctNum;
						IsDefaultRevAcctValid = m_defaultRevAcct.IsValid();
					}
					finally
					{
						PostPropertySet("DefaultRevenueAccount", DefaultRevenueAccount);
					}
				}
			}
		}

		//------------------------------------------------------------
		public IAcctNum DefaultBankAccount
		{
			get
			{
				if (m_defaultBankAcct == null)
				{
					m_defaultBankAcct = VersionFactoryDomainData.Instance.CreateAccountNum();
				}
				return m_defaultBankAcct;
			}
			set
			{
				if (!DefaultBankAccount.Equals(value))
				{
					PrePropertySet("DefaultBankAccount", DefaultBankAccount, value);
					try
					{
						// Same clone-and-revalidate pattern as DefaultRevenueAccount, feeding
						// IsDefaultBankAcctValid.
						m_defaultBankAcct = value.Clone() as IAcctNum;
						IsDefaultBankAcctValid = m_defaultBankAcct.IsValid();
					}
					finally
					{
						PostPropertySet("DefaultBankAccount", DefaultBankAccount);
					}
				}
			}
		}

		//------------------------------------------------------------
		public bool DefaultRevenueAccountLoaded
		{
			get { return m_defaultRevAcctLoaded; }
		}


		//------------------------------------------------------------
		public bool DefaultBankAccountLoaded
		{
			get { return m_defaultBankAcctLoaded; }
		}


		//------------------------------------------------------------
		public AccountListModel DefaultAccountListModel
		{
			get
			{
				if (m_defaultAcctListModel == null)
				{
					DefaultRevAcctFilter listFilter = new DefaultRevAcctFilter();
					m_defaultAcctListModel = VersionFactoryDomain.Instance.CreateAccountListModel(listFilter);
				}
				return m_defaultAcctListModel;
			}
		}

		//------------------------------------------------------------
		public AccountListModel DefaultBankListModel
		{
			get
			{
				if (m_defaultBankListModel == null)
				{
					AcctEnterListFilter listFilter = new AcctEnterListFilter(20485);
					m_defaultBankListModel = VersionFactoryDomain.Instance.CreateAccountListModel(listFilter);
				}
				return m_defaultBankListModel;
			}
		}

		[DependsOn("DefaultRevenueAccount")]
		//------------------------------------------------------------
		public bool IsDefaultRevAcctValid
		{
			get { return m_defaultRevAcctValid; }
			set 
			{
				if (m_defaultRevAcctValid != value)
				{
					PrePropertySet("IsDefaultRevAcctValid", m_defaultRevAcctValid, value);
					try
					{
						m_defaultRevAcctValid = value;
					}
					finally
					{
						PostPropertySet("IsDefaultRevAcctValid", value);
					}
				}
			}
		}

		[DependsOn("DefaultBankAccount")]
		//------------------------------------------------------------
		public bool IsDefaultBankAcctValid
		{
			get { return m_defaultBankAcctValid; }
			set
			{
				if (m_defaultBankAcctValid != value)
				{
					PrePropertySet("IsDefaultBankAcctValid", m_defaultBankAcctValid, value);
					try
					{
						m_defaultBankAcctValid = value;
					}
					finally
					{
						PostPropertySet("IsDefaultBankAcctValid", value);
					}
				}
			}
		}

		//------------------------------------------------------------
		public bool IsSetupAvailable
		{
			get
			{
				// True only when the version supports default accounts and at least one of them is
				// invalid. For example, supported with the revenue account valid and the bank
				// account invalid gives true; both valid gives false.
				if (VersionFactoryDomain.Instance.BillingBossDefaultAccountAvailable == false
							|| (IsDefaultRevAcctValid && IsDefaultBankAcctValid))
				{
					return false;
				}
				else
				{
					return true;
				}
			}
		}

		//------------------------------------------------------------
		public bool SyncClientAccount
		{
			get { return m_syncClientAcct; }
			set
			{
				if (m_syncClientAcct != value)
				{
					// Switching from true to false clears ClientEmail before the change is
					// announced, so DataSetEmail falls back to Login with no leftover client
					// email.
					if (m_syncClientAcct == true)
						// from sync with client email to sync with go365 login Email
						ClientEmail = ""; 

					PrePropertySet("SyncClientAccount", m_syncClientAcct, value);
					try
					{
						m_syncClientAcct = value;
					}
					finally
					{
						PostPropertySet("SyncClientAccount", value);
					}
				}
			}
		}

		//------------------------------------------------------------
		[DependsOn("SyncClientAccount")]
		public string ClientEmail
		{
			get { return m_clientEmail; }
			set
			{
				if (m_clientEmail != value)
				{
					PrePropertySet("ClientEmail", m_clientEmail, value);
					try
					{
						m_clientEmail = value;
					}
					finally
					{
						PostPropertySet("ClientEmail", value);
					}
				}
			}
		}

		//------------------------------------------------------------
		public string DataSetEmail
		{
			get
			{
				// This address is what the session looks up on the server. One containing '@' is
				// matched by email, anything else by username.
				if (SyncClientAccount) return ClientEmail;
				else return Login;
			}
		}

		[DependsOn("SyncClientAccount")]
		[DependsOn("ClientEmail")]
		[DependsOn("Login")]
		[DependsOn("Password")]
		//------------------------------------------------------------
		public override bool EnableOKButton
		{
			get
			{
				// Login and password are always required; ClientEmail is also required, but only
				// while SyncClientAccount is on.
				if (Login == "" || Password == "")
				{
					return false;
				}
				else if (SyncClientAccount && ClientEmail == "")
				{
					return false;
				}
				return true;
			}
		}

		//------------------------------------------------------------
		public override bool WaitOnOK
		{
			get { return true; }
		}

		//------------------------------------------------------------
		public override void Initialize()
		{
			
			// The node is loaded from the user ID stored in company settings, and its login seeds
			// the dialog.
			m_node = new SDataNode(CompOther.Instance.BillingBossUserId);
			m_node.Load();
			Login = m_node.Login;
			// The session is created with this model, so its login check uses the values the user
			// edits here.
			m_session = SDataFactory.CreateBillingBossSDataSession(this);
			m_syncWorkflow = new SDataSyncWorkflowBB(m_session);

			DefaultRevenueAccount = LinkedAccounts.Instance.AcNdefRev;
			DefaultBankAccount = LinkedAccounts.Instance.BankLinkedReceivable;

			// ClientEmail is assigned before SyncClientAccount because the SyncClientAccount
			// setter can clear ClientEmail.
			ClientEmail = CompOther.Instance.BBClientEmail;
			SyncClientAccount = CompOther.Instance.UseBBClientEmail;

			// The loaded flags are taken after both default accounts have been assigned from
			// LinkedAccounts.
			m_defaultRevAcctLoaded = DefaultRevenueAccount.IsValid();
			m_defaultBankAcctLoaded = DefaultBankAccount.IsValid();
		}

		//------------------------------------------------------------
		public override void OnOKClicked(object sender, CancelEventArgs e)
		{
			// The base handler runs first; if it cancels, the account checks and saving are
			// skipped.
			base.OnOKClicked(sender, e);

			if (e.Cancel)
				return;

			// check if the default accounts are valid and the version has the default accounts
			if (VersionFactoryDomain.Instance.BillingBossDefaultAccountAvailable)
			{
				// The default accounts are checked only when the version supports them. Each
				// failure shows its own alert and cancels the OK before anything is sent to the
				// server.
				if (this.IsDefaultRevAcctValid == false)
				{
					//value doesn't exist in the database
					SimplySystem.Instance.AlertInstance.StopAlert
						(new SimplyMessage(SimplyMessageId.BillingBossInvalidAccount, "NET_BBIntegration", "INVALID_SALES_ACCOUNT"));
					e.Cancel = true;
					return;
				}

				if (this.IsDefaultBankAcctValid == false)
				{
					SimplySystem.Instance.AlertInstance.StopAlert
						(new SimplyMessage(SimplyMessageId.BillingBossInvalidAccount, "NET_BBIntegration", "INVALID_BANK_ACCOUNT"));
					e.Cancel = true;
					return;
				}
			}

			if (!ValidateAndSave())
				e.Cancel = true;
		}

		//------------------------------------------------------------
		public bool IsValidClientLogin()
		{            
			if (m_clientEmail.Equals(String.Empty))
				return false;

            return true;
		}

		//------------------------------------------------------------
		public bool ValidateBillingBossLoginInfo()
		{
            bool ret = true;
			//test if the user entered the correct password and the email is associated with a dataset
			if (m_session.IsLoginValid() == false)
			{
				return false;
			}

			// the activated dataset is changed, tell client that accounting system will re-sync after 
			// the client email account has been changed.
			if (BillingBossAccountChanged())
			{
				// Ask user if he/she want to continue.
				string sQuestion = SimplyLanguage.Instance.GetString("NET_BBIntegration", "BB_ACCOUNTCHANGED");
				if (SimplySystem.Instance.AlertInstance.AskAlert
						(new SimplyMessage(0, sQuestion, 6502)) == AlertResult.Cancel)
				{
					return false;
				}
				// The open BillingBoss session is cleared only when the dataset itself changed,
				// not for the extra-linked-nodes case.
				SAWindowManager.ClearBillingBossSession();
				m_accountSwitched = true;
			}
			else if (HasExtraLinkedNodes())
			{
				//activated a diffrent account before, warn the user that he will re-sync
				string sQuestion = SimplyLanguage.Instance.GetString("NET_BBIntegration", "BB_ACCOUNT_SYNC_AFTER_BB_EMAIL");
				if (SimplySystem.Instance.AlertInstance.AskAlert
							(new SimplyMessage(0, sQuestion, 6502)) == AlertResult.Cancel)
				{
					return false;
				}
				m_accountSwitched = true;
			}

			if (SyncClientAccount == true)
			{
				// With client-email sync on, the only further check is that a client email was
				// entered; an empty one shows the password alert and returns false.
				ret = IsValidClientLogin(); 
				if (ret == false)
				{
					//value doesn't exist in the database
					SimplySystem.Instance.AlertInstance.StopAlert
						(new SimplyMessage(0, "NET_BBIntegration", "INCORRECT_PASSWORD"));
                    return ret;
				}
			}

            return ret;
			
		}


		//------------------------------------------------------------
		public bool ValidateAndSave()
		{
			bool bRetVal = false;
			// validation passed, try to save it to database
			if (ValidateBillingBossLoginInfo())
			{
				// SaveToDB runs inside TransactionManager.DoTransaction. The method returns true
				// once that call returns; an exception from it propagates to the caller instead.
				SimplySystem.Instance.TransactionManager.DoTransaction(new TransactionMethod(SaveToDB));
				bRetVal = true;
			}
			return bRetVal;
		}

		//------------------------------------------------------------
		public bool SynchronizeWithProgress(IProgress progress)
		{
			// Always returns true; any failure in DoSync propagates as an exception.
			m_syncWorkflow.DoSync(progress);
			return true;
		}

		//------------------------------------------------------------
		public IList GetSyncTaskList()
		{
			return m_syncWorkflow.GetSyncTaskList();
		}

		//------------------------------------------------------------
		public void OnSignup()
		{
			// Both links open URLs read from the language string table, through the shell's
			// default handler.
			OpenUrlInDefaultBrowser(GetCreateAccountUrl());
		}
		//------------------------------------------------------------
		public void OnForgotPassword()
		{
			OpenUrlInDefaultBrowser(GetRecoverPasswordUrl());
		}

		//------------------------------------------------------------
		public string GetCreateAccountUrl()
		{
			return SimplyLanguage.Instance.GetString("NET_BBIntegration", "BB_SyncSetup_CreateAccountUrl");
		}

		//------------------------------------------------------------
		public string GetRecoverPasswordUrl()
		{
			return SimplyLanguage.Instance.GetString("NET_BBIntegration", "BB_SyncSetup_ForgotPasswordUrl");
		}

		//---Private Methods---------------------------------------
		private void SaveToDB()
		{
			// The node's previous URL is captured before it is overwritten with the session's
			// BaseUri. CreateOrUpdateSDataNode uses an empty previous URL to tell a node that was
			// never configured.
			string originalUrl = m_node.Url;
			m_node.Login = Login;
			m_node.Password = String.Empty;
			m_node.Url = m_session.BaseUri;
			
			CreateOrUpdateSDataNode(originalUrl);

			// By this point m_node may have been replaced by CreateOrUpdateSDataNode, so the
			// in-memory send-invoice node and the stored user ID are updated to the new record's
			// ID.
			SABBIntegration.SetSendInvoiceNodeInMemory(m_node.ID);
			if (m_node.ID != CompOther.Instance.BillingBossUserId)
			{
				CompOther.Instance.BillingBossUserId = m_node.ID;
			}

			// Each setting is written only when it differs from the stored value.
			if (!DefaultRevenueAccount.Equals(LinkedAccounts.Instance.AcNdefRev))
			{
				LinkedAccounts.Instance.AcNdefRev = DefaultRevenueAccount;
			}

			if (!DefaultBankAccount.Equals(LinkedAccounts.Instance.BankLinkedReceivable))
			{
				LinkedAccounts.Instance.BankLinkedReceivable = DefaultBankAccount;
			}

			if (!ClientEmail.Equals(CompOther.Instance.BBClientEmail))
			{
				CompOther.Instance.BBClientEmail = ClientEmail;
			}

			if (SyncClientAccount != CompOther.Instance.UseBBClientEmail)
			{
				CompOther.Instance.UseBBClientEmail = SyncClientAccount;
			}

			if (m_accountSwitched)
			{
				try
				{
					// Removes links for every node except the one just saved.
					new SDataDataService().ClearLinksExcept(m_node.ID);
				}
				catch (Exception ex)
				{
					// Inside a transaction the exception is rethrown so it reaches DoTransaction;
					// outside one it is passed to DomainExceptionHandler.
					if (SimplySystem.Instance.TransactionManager.InTransaction) throw;
					DomainExceptionHandler.HandleException(ex);
				}
			}
		}

		//------------------------------------------------------------
		private void CreateOrUpdateSDataNode(string originalUrl)
		{
			// Looks for an existing node with the new URL. If one exists it is reused and m_node
			// is discarded (deleted first if it had no URL); otherwise m_node is saved as is when
			// it had no URL, or a new record is created.
			SDataNodeList list = new SDataNodeList();
			list.Load(new SDataNodeByURLFilter(m_node.Url));
			if (list.Count > 0)
			{
				//list count should never be more than 1, I will just ignore it even if it is
				if (originalUrl == "")
				{
					//app admin overwrite settings
					SDataNode.Delete(m_node.ID);
				}

				// Only the first match is updated; its login is copied over, its password is
				// stored empty, and it becomes m_node.
				SDataNode node = list[0];
				node.Url = m_node.Url;
				node.Login = m_node.Login;
				node.Password = String.Empty;
				list.Save();
				m_node = node;
			}
			else
			{
				if (originalUrl == "")
				{
					//app admin overwrite settings
					m_node.Save();
					
				}
				else
				{
					//create a new record and update config
					SDataNode node = new SDataNode();
					node.Url = m_node.Url;
					node.Login = m_node.Login;
					node.Password = String.Empty;
					node.Save();
					m_node = node;
				}
			}
		}	

		//------------------------------------------------------------
		private void OpenUrlInDefaultBrowser(string url)
		{
			Process.Start(url);
		}

		//------------------------------------------------------------
		private bool HasExtraLinkedNodes()
		{
			// The SQL text comes from a resource and is filled with BillingBossUserId using the
			// invariant culture.
			string szQuery =
					DALResourceManager.GetSQLString("NET_sbl_sql",
						"SQLSELECT_BB_COUNT_EXTRA_LINKED_NODES");

			szQuery = String.Format(
						CultureInfo.InvariantCulture, 
						szQuery,
						CompOther.Instance.BillingBossUserId);

			DataSet dataSet = GenericDLO.Instance.RunSelectQuery
						(szQuery, ConnectionManager.Instance.GlobalOperation);

			foreach (DataTable dataTable in dataSet.Tables)
			{
				foreach (DataRow dataRow in dataTable.Rows)
				{
					// The cast needs the column to hold a 64-bit integer. Any row with a count
					// above zero returns true.
					long lCount = (long)dataRow["lCount"];
					if (lCount > 0)
					{
						return true;
					}
				}
			}

			return false;
		}

		//------------------------------------------------------------
		private bool BillingBossAccountChanged()
		{
			// A node with no saved login or URL counts as unchanged, so a first-time setup never
			// triggers the account-changed prompt.
			if (string.IsNullOrEmpty(m_node.Login) || string.IsNullOrEmpty(m_node.Url))
			{
				return false;
			}

			return GetDataset(m_node.Url) != GetDataset(m_session.BaseUri);
		}

		//------------------------------------------------------------
		private string GetDataset(string sDataUri)
		{
			string[] parts = sDataUri.Split('/');
			if (parts.Length >= 7)
			{
				return parts[6];
			}
			return "";
		}
	} //class
} // namespace
