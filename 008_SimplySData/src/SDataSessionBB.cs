/*
 * Connects to BillingBoss over SData. BaseUri fills a URL format with a contract and a dataset,
 * where the dataset starts as "-". IsLoginValid briefly switches to the users contract, queries
 * the user record for the model's DataSetEmail and stores the dataset it returns. That stored
 * dataset shapes every later BaseUri. Requests built here are proxies given the model's login and
 * clear-text password.
 */
using System;
using System.Web;
using Simply.Domain.Security;
using LorriTo.Integration.SData.Feeds;
using System.Net;
using Sage.Common.Syndication;
using System.IO;
using Simply.Domain.Utility;
using System.Security.Cryptography.X509Certificates;
using LorriTo.Integration.SData.Feeds.BillingBoss;
using LorriTo.Common.Interfaces;
using Simply.SData.Utility;

namespace Simply.SData
{
	public class SDataSessionBB : SDataSession
	{
		/// <summary>
		/// {0} takes the contract and {1} the dataset.
		/// </summary>
		public const string BASEURL = "https://sdata.invoicing.example/sdata/invoicing/{0}/{1}/";
		private const string CRMCONTRACT = "crmErp";
		private const string BBCONTRACT = "bb";

		private LoginModel m_parentModel;
		private string m_baseUrl;
		private string m_dataSet = "-";
		/// <summary>
		/// Stays crmErp except during the user lookup in IsLoginValid, which switches it
		/// temporarily.
		/// </summary>
		private string m_contract = CRMCONTRACT;

		public SDataSessionBB(LoginModel parentModel)
		{
			m_parentModel = parentModel;
			m_baseUrl = BASEURL;

			// When SDataFactory.IgnoreAllCertificateErrors is set, each new session adds
			// ValidateCertificatePolicy to the process-wide ServicePointManager callback.
			if (SDataFactory.IgnoreAllCertificateErrors)
			{
				ServicePointManager.ServerCertificateValidationCallback
					+= new System.Net.Security.RemoteCertificateValidationCallback
								(ValidateCertificatePolicy);
			}

		}

		public SDataSessionBB(LoginModel parentModel, string baseUrl)
			: this(parentModel)
		{
			// Chains to the first constructor, so the certificate setup still happens before the
			// format is replaced.
			m_baseUrl = baseUrl;
		}

		public override string BaseUri
		{
			get
			{
				return string.Format(m_baseUrl, m_contract, m_dataSet);
			}
		}

		protected string Contract
		{
			get { return m_contract; }
		}

		protected string DataSet
		{
			get { return m_dataSet; }
		}

		protected BillingBoss.BillingBossSyncSetupModel BillingBossSyncSetupModel
		{
			// Null when the parent is another LoginModel type; IsLoginValid dereferences it, so
			// the parent must be a BillingBossSyncSetupModel.
			get { return (m_parentModel as BillingBoss.BillingBossSyncSetupModel); }
		}

		public override ISDataRequest CreateSDataRequest(string uri, IFeed postFeed, Sage.Integration.Messaging.Model.RequestVerb verb)
		{
			ISDataRequest ws = new SDataRequestProxy(new Uri(uri), postFeed, verb);
			SetSession(ws);
			return ws;
		}

		public override ISDataRequest CreateSDataRequest(string uri, Sage.Common.Syndication.FeedEntry postFeedEntry, Sage.Integration.Messaging.Model.RequestVerb verb)
		{
			ISDataRequest ws = new SDataRequestProxy(new Uri(uri), postFeedEntry, verb);
			SetSession(ws);
			return ws;
		}
		
		public override bool IsLoginValid()
		{
			// Missing credentials return false without any request.
			if (String.IsNullOrEmpty(m_parentModel.Login) || String.IsNullOrEmpty(m_parentModel.Password))
				return false;

			BillingBossUserFeedHandler billingBossUser = new BillingBossUserFeedHandler();
			userTypeFeedEntry userEntry = new userTypeFeedEntry();

			try
			{
				// The finally block restores the contract and clears UriQuery on every exit,
				// including the early returns inside the try.
				m_contract = BBCONTRACT;

				if (BillingBossSyncSetupModel.DataSetEmail.Contains(@"@"))
				{
					UriQuery = @"users(email%20eq%20'" + HttpUtility.UrlEncode(BillingBossSyncSetupModel.DataSetEmail) + @"')";
				}
				else
				{
					UriQuery = @"users(sageUsername%20eq%20'" + HttpUtility.UrlEncode(BillingBossSyncSetupModel.DataSetEmail) + @"')";
				}
				HttpWebRequest request = (HttpWebRequest)HttpWebRequest.Create(Uri);
				request.ProtocolVersion = HttpVersion.Version10;
				request.Credentials = new NetworkCredential(BillingBossSyncSetupModel.Login,
					BillingBossSyncSetupModel.PasswordInClear);
				HttpWebResponse response = null;
				try
				{
					response = (HttpWebResponse)request.GetResponse();
				}
				catch (WebException ex)
				{
					// For HTTP error statuses the response is taken from the exception so its
					// status can be mapped by StatusCodeOk. No response at all means the server
					// was not reached.
					response = (HttpWebResponse)ex.Response;
					if (response == null)
					{
						SimplySystem.Instance.AlertInstance.StopAlert(new SimplyMessage(0, "NET_BBIntegration", "UNKNOWN_CONNECT_ERROR"));
						return false;
					}
				}

				if (!StatusCodeOk(response.StatusCode))
				{
					return false;
				}

				Stream stream = response.GetResponseStream();
				IMediaTypeSerializer iMediaTypeSerializer =
					MediaTypeSerializer.CreateInstance(MediaType.Atom);

				IFeedSerializer iFeedSerializer = (IFeedSerializer)iMediaTypeSerializer;

				// Load in information on merchant
				iFeedSerializer.LoadFromStream<userTypeFeedEntry>(userEntry, stream);
				stream.Close();
			}
			finally
			{
				m_contract = CRMCONTRACT;
				UriQuery = "";
			}

			if (userEntry != null)
			{
				// The match ignores case and accepts either field. The dataset is taken from the
				// entry, or from its username when the entry has none, and it changes BaseUri from
				// then on.
				if (userEntry.email.ToLower() == BillingBossSyncSetupModel.DataSetEmail.ToLower()
					|| userEntry.sageUsername.ToLower() == BillingBossSyncSetupModel.DataSetEmail.ToLower())
				{
					if (userEntry.dataset != null)
					{
						m_dataSet = userEntry.dataset;
					}
					else
					{
						m_dataSet = userEntry.sageUsername;
					}
					return true;
				}
			}
			return false;
		}

		private static bool ValidateCertificatePolicy(object sender, X509Certificate certificate, X509Chain chain, System.Net.Security.SslPolicyErrors sslPolicyErrors)
		{
			// Accepts a certificate only when there are no policy errors.
			return sslPolicyErrors == System.Net.Security.SslPolicyErrors.None;
		}

		/// <summary>
		/// Only 200 passes. 401 shows the password alert, 402, 403 and 409 show the permission
		/// alert, and any other code, such as 201, shows the unknown-error alert.
		/// </summary>
		private bool StatusCodeOk(HttpStatusCode httpStatusCode)
		{
			// Unauthorized
			if (httpStatusCode == HttpStatusCode.Unauthorized)
			{
				SimplySystem.Instance.AlertInstance.StopAlert(new SimplyMessage(0, "NET_BBIntegration", "INCORRECT_PASSWORD_ERROR"));
				return false;
			}
			// PaymentRequired
			if (httpStatusCode == HttpStatusCode.PaymentRequired)
			{
				SimplySystem.Instance.AlertInstance.StopAlert(new SimplyMessage(0, "NET_BBIntegration", "PERMISSION_ERROR"));
				return false;
			}
			// Forbidden
			if (httpStatusCode == HttpStatusCode.Forbidden || httpStatusCode == HttpStatusCode.Conflict)
			{
				SimplySystem.Instance.AlertInstance.StopAlert(new SimplyMessage(0, "NET_BBIntegration", "PERMISSION_ERROR"));
				return false;
			}
			if (httpStatusCode != HttpStatusCode.OK)
			{
				SimplySystem.Instance.AlertInstance.StopAlert(new SimplyMessage(0, "NET_BBIntegration", "UNKNOWN_CONNECT_ERROR"));
				return false;
			}
			return true;
		}

		private void SetSession(ISDataRequest request)
		{
			// Both CreateSDataRequest overrides pass SDataRequestProxy instances, which this
			// method gives the parent model's credentials.
			SDataRequestProxy proxy = request as SDataRequestProxy;
			proxy.SetFromSession(
				m_parentModel.Login,
				m_parentModel.PasswordInClear);
		}
	}
}
