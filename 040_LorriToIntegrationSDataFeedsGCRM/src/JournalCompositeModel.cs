using System;
using System.Data;
using Sage.Common.Syndication;
using Simply.Domain.Journals.DataMapping;
using Simply.Domain.Journals;
using Simply.Domain.Utility;
using Simply.SData.Utility;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic;
using LorriTo.DataAccess.Custom;
using Simply.Domain;
using LorriTo.Domain.Entities;
using Sage.DALRONO.RALNONO.Framework.BusinessLogic.Collections;
using LorriTo.Domain.Entities.Collections;

namespace LorriTo.Integration.SData.Feeds.GCRM
{
	public abstract class JournalCompositeModel : SimplyCompositeModel
	{
		#region Fields

		protected const string CASH_SOURCE = "cash";
		protected const string CHEQUE_SOURCE = "cheque";

		private BBDataModelMapperBridge m_BBDataModelMapperBridge;
		int m_taxRevision;
		#endregion

		#region Construction
		public JournalCompositeModel()
		{
			//Instantiate the data model mapper bridge.
			m_BBDataModelMapperBridge = new BBDataModelMapperBridge();
			//Get the latest tax revision from cache. 
			m_taxRevision = TaxInfoCache.Instance.GetLatestTaxRevision();
		}
		#endregion


		#region Properties

		protected abstract string BillingBossSyncCurrencyNotOn { get; }
		
		protected BBDataModelMapperBridge DataModelMapperBridge
		{
			get { return m_BBDataModelMapperBridge; }
		}

		/// <summary>
		/// Returns the JournalDataContainer from the base model.
		/// </summary>

		public JournalDataContainer DataContainer
		{
			get { return Data as JournalDataContainer; }
		}		

		public int TaxRevision
		{
			get { return m_taxRevision; }
			set { m_taxRevision = value; }
		}

		#endregion

		#region Methods

		/// <summary>
		/// Post a new journal.
		/// </summary>
		/// <param name="dataModelMapper"></param>
		/// <param name="journalModel"></param>
		/// <returns></returns>
		protected virtual bool PostJournal(DataModelMapper dataModelMapper, JournalModel journalModel)
		{
            // Load the data container from the journal entry 
			if (!dataModelMapper.LoadJournal(DataContainer))
				return false;

			// Validity check
			if (!ValidTotal())
				return false;

            //Post the resulting journal data container.
            return journalModel.PostJournal(new GridValidEventArgs());
		}

		protected virtual bool ValidTotal()
		{
			return true;
		}

		/// <summary>
		/// Overide SaveModel. If updating current resource, no new record created.
		/// </summary>
		/// <returns></returns>

		protected override bool SaveModel()
		{
            bool result = false;
			DataContainer.Adjusting = IsUpdate;
			
			//Create a new Journal model
			JournalModel journalModel = CreateJournalModel();
			//Create a new ModelDataMapper
			DataModelMapper dataModelMapper = CreateModelMapper(journalModel);

			// Used to suppress confirmation wizard
			journalModel.SuppressTransactionConfirmation = true;

            //Save Journal.
			result = PostJournal(dataModelMapper, journalModel);

			SDataUUID.ForeignId = GetUUIDForeignId(journalModel);
			journalModel.UnregisterEvents();

			return result;
		}
	
		/// <summary>
		/// Retrieves the exchange rate for the journal. 
		/// </summary>
		/// <param name="bbCurrCode"></param>
		/// <param name="date"></param>
		/// <param name="APARLedgerRecord"></param>
		/// <returns></returns>
		protected bool MapExchangeRate(string bbCurrCode, DateTime date, APARLedger APARLedgerRecord)
		{
			string message = string.Empty;
            //Get home currency ID
			CurrencyInfo homeCurrency = new CurrencyInfo();
			homeCurrency.Load(CompOther.Instance.HomeCurrencyID);
            
            //If CBMI switch is off
			if (!CompOther.Instance.UseMultiCurr)
			{
				//Compare bbCurrCode with Home Currency Id
				if (String.Compare(bbCurrCode, homeCurrency.CurrCode) != 0)
				{
					SDataLogger.Instance.AddInfo(GetName(), BillingBossSyncCurrencyNotOn, GetRecordType());
					return false;
				}
				
			}

            //Compare id from incoming data with home currency Id
			if (string.Compare(bbCurrCode, APARLedgerRecord.Currency.CurrCode) == 0)				
			{  
				//Check ledger currency is  home or foreign, if it is home currency exchRate = 1
                //otherwise use the closest exchange rate for the supplied date
				if (APARLedgerRecord.Currency.IsHome)
				{ 
					DataContainer.ExchRate = 1;
				}
				else
				{
					DataContainer.ExchRate = GetCurrencyRate(APARLedgerRecord.Currency, date);
				}
				return true;
			}
			else
			{
				int transCont = 0;
				try
				{
					//Get customer transactions count
					transCont = new CustomerDataService().NumTransForOne(APARLedgerRecord.ID);
				}
				catch (Exception dex)
				{
					if (SimplySystem.Instance.TransactionManager.InTransaction)
					{
						throw;
					}
					DomainExceptionHandler.HandleException(dex);
					return false;
				}

				//If there is no transaction for this ledger we can change its currency.
				if (transCont == 0)
				{
					Customer customer = new Customer(APARLedgerRecord.ID);
					customer.Load();
					CurrencyInfoList currencies = new CurrencyInfoList();
					currencies.LoadAll();
					//Loop through all currencies and see if there is a matching currency code
					foreach (CurrencyInfo info in currencies)
					{
						if (String.Compare(bbCurrCode, info.CurrCode) == 0)
						{
						    //Set customer currency to this currency
							customer.CurrencyID = info.ID;
							APARLedgerRecord.CurrencyID = info.ID;
							//Save customer 
							SimplySystem.Instance.TransactionManager.DoTransaction(DoSave, customer);

                            // Set the exchangae rate to that of the currency
							DataContainer.ExchRate = GetCurrencyRate(info, date);
							message = SimplyLanguage.Instance.GetString("NET_BBIntegration", "CURRENCY_RATEUSED");
							message = string.Format(message, DataContainer.ExchRate);
							SDataLogger.Instance.AddInfo(GetName(), message, GetRecordType());
							return true;
						}
					}
				}
			}
			//Error: No Match Found
			message = SimplyLanguage.Instance.GetString("NET_BBIntegration", "CURRENCY_NOMATCH_NOTINDB");
			message = string.Format(message, bbCurrCode, APARLedgerRecord.Currency.CurrCode);
			SDataLogger.Instance.AddError(GetName(), message, GetRecordType());
			return false;
		}

		private double GetCurrencyRate(CurrencyInfo currency, DateTime date)
		{
			double exchRate = 0;
			
			if (Currencies.GetClosestExchRateRec(currency, date) == null)
				return 1;
			exchRate = Currencies.GetClosestExchRateRec(currency, date).ExchRate;
			if (exchRate == 0)
				return 1;
		
			return exchRate;
		}

		private void DoSave(object cust)
		{
			(cust as Customer).Save();
		}

		//Abstract Methods
        // Instantiate A/R or A/P Sales model.
		protected abstract JournalModel CreateJournalModel();
		// Load the Journal Model Container with data.
		protected abstract DataModelMapper CreateModelMapper(JournalModel model);

		// Get UUID
		protected abstract int GetUUIDForeignId(JournalModel model);
		#endregion
	}	
}
