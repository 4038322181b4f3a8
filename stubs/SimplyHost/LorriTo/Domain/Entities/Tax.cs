// Stand-in for the host accounting program's sales taxes (LorriTo.Domain.Entities): the tax authorities
// (table tTaxAuth, and tTaxTax for the taxes charged on them), the tax codes with their taxes and rates
// (tTaxCode, tTaxDtl), a customer's tax exemptions (tCustTax) and the taxes of the invoicing service
// (tSDataTax). The stand-in keeps one tax revision.
using System;
using System.Collections.Generic;
using LorriTo.DataAccess.Support;
using LorriTo.Domain.Entities.Collections;
using LorriTo.Domain.Entities.Support;
using Sage.DALRONO.RALNONO.Framework.Common.Collections;

namespace LorriTo.Domain.Entities
{
    [Serializable]
    [RowTable("tTaxAuth")]
    public class TaxAuthDHO : RowDHO
    {
        public string sName = string.Empty;
        public string sNameF = string.Empty;
    }

    public class TaxAuth : RowEntity<TaxAuthDHO>
    {
        private List<TaxableTax> m_taxableTaxes;

        public int Id
        {
            get { return Row.lId; }
        }

        public string Name
        {
            get { return Row.sName; }
            set { Set("Name", ref Row.sName, value); }
        }

        /// <summary>The name in the other language of the program.</summary>
        public string NameF
        {
            get { return Row.sNameF; }
            set { Set("NameF", ref Row.sNameF, value); }
        }

        /// <summary>The taxes charged on this tax.</summary>
        public List<TaxableTax> TaxableTaxes
        {
            get
            {
                if (m_taxableTaxes == null)
                {
                    TaxableTaxList list = new TaxableTaxList();
                    list.Load(new RowFilter("lTaxAuthId = ?", Row.lId));
                    m_taxableTaxes = new List<TaxableTax>(list);
                }
                return m_taxableTaxes;
            }
        }
    }

    [Serializable]
    [RowTable("tTaxTax")]
    public class TaxableTaxDHO : RowDHO
    {
        public int lTaxAuthId;
        public int lTaxerId;
    }

    /// <summary>A tax (TaxerId) charged on the tax authority TaxAuthId.</summary>
    public class TaxableTax : RowEntity<TaxableTaxDHO>
    {
        public int TaxAuthId
        {
            get { return Row.lTaxAuthId; }
            set { Set("TaxAuthId", ref Row.lTaxAuthId, value); }
        }

        public int TaxerId
        {
            get { return Row.lTaxerId; }
            set { Set("TaxerId", ref Row.lTaxerId, value); }
        }
    }

    [Serializable]
    [RowTable("tTaxCode")]
    public class TaxCodeDHO : RowDHO
    {
        public string sCode = string.Empty;
        public string sDesc = string.Empty;
        public bool bInactive;
    }

    public class TaxCode : RowEntity<TaxCodeDHO>
    {
        private List<TaxCodeDetail> m_details;

        public int ID
        {
            get { return Row.lId; }
        }

        public string Code
        {
            get { return Row.sCode; }
            set { Set("Code", ref Row.sCode, value); }
        }

        public string Description
        {
            get { return Row.sDesc; }
            set { Set("Description", ref Row.sDesc, value); }
        }

        public bool Inactive
        {
            get { return Row.bInactive; }
            set { Set("Inactive", ref Row.bInactive, value); }
        }

        /// <summary>The taxes of the code with their rates.</summary>
        public List<TaxCodeDetail> TaxCodeDetails
        {
            get
            {
                if (m_details == null)
                {
                    TaxCodeDetailList list = new TaxCodeDetailList();
                    list.Load(new RowFilter("lTaxCodeId = ?", Row.lId));
                    m_details = new List<TaxCodeDetail>(list);
                }
                return m_details;
            }
        }
    }

    [Serializable]
    [RowTable("tTaxDtl")]
    public class TaxCodeDetailDHO : RowDHO
    {
        public int lTaxCodeId;
        public int lTaxAuthId;
        public double dPercent;
        public bool bInPrice;
    }

    public class TaxCodeDetail : RowEntity<TaxCodeDetailDHO>
    {
        public int TaxCodeID
        {
            get { return Row.lTaxCodeId; }
            set { Set("TaxCodeID", ref Row.lTaxCodeId, value); }
        }

        public int TaxAuthID
        {
            get { return Row.lTaxAuthId; }
            set { Set("TaxAuthID", ref Row.lTaxAuthId, value); }
        }

        public double Percent
        {
            get { return Row.dPercent; }
            set { Set("Percent", ref Row.dPercent, value); }
        }

        /// <summary>True when the tax is included in the price.</summary>
        public bool InPrice
        {
            get { return Row.bInPrice; }
            set { Set("InPrice", ref Row.bInPrice, value); }
        }
    }

    [Serializable]
    [RowTable("tCustTax")]
    public class CustTaxDetailDHO : RowDHO
    {
        public int lCusId;
        public int lTaxAuthId;
        public bool bExempt;
    }

    /// <summary>Whether a customer is exempt of a tax.</summary>
    public class CustTaxDetail : RowEntity<CustTaxDetailDHO>
    {
        public int CustomerID
        {
            get { return Row.lCusId; }
            set { Set("CustomerID", ref Row.lCusId, value); }
        }

        public int TaxAuthID
        {
            get { return Row.lTaxAuthId; }
            set { Set("TaxAuthID", ref Row.lTaxAuthId, value); }
        }

        public bool Exempt
        {
            get { return Row.bExempt; }
            set { Set("Exempt", ref Row.bExempt, value); }
        }
    }

    [Serializable]
    [RowTable("tSDataTax")]
    public class SDataTaxDHO : RowDHO
    {
        public string sName = string.Empty;
        public double dRate;
        public short nPrecedence;
        public int lNodeId;
    }

    /// <summary>A tax of the invoicing service: its name, rate and order of precedence (-1 for none), and
    /// the node it came from.</summary>
    public class SDataTax : RowEntity<SDataTaxDHO>
    {
        public int ID
        {
            get { return Row.lId; }
        }

        public string Name
        {
            get { return Row.sName; }
            set { Set("Name", ref Row.sName, value); }
        }

        public double Rate
        {
            get { return Row.dRate; }
            set { Set("Rate", ref Row.dRate, value); }
        }

        public short Precedence
        {
            get { return Row.nPrecedence; }
            set { Set("Precedence", ref Row.nPrecedence, value); }
        }

        public int NodeId
        {
            get { return Row.lNodeId; }
            set { Set("NodeId", ref Row.lNodeId, value); }
        }
    }

    /// <summary>The tax tables as the journals look them up.</summary>
    public class TaxInfoCache
    {
        public const int TaxRevision = 1;
        private static readonly TaxInfoCache s_instance = new TaxInfoCache();

        public static TaxInfoCache Instance
        {
            get { return s_instance; }
        }

        public int GetLatestTaxRevision()
        {
            return TaxRevision;
        }

        /// <summary>The tax authority of the id; null when there is none.</summary>
        public TaxAuth GetTaxAuth(int taxAuthId, int taxRevision)
        {
            TaxAuth taxAuth = new TaxAuth();
            return taxAuth.Load(taxAuthId) ? taxAuth : null;
        }

        /// <summary>The id of the tax authority of the name (in either language); 0 when there is none.</summary>
        public int GetTaxAuthId(string name, int taxRevision, bool eitherLanguage)
        {
            TaxAuthList list = new TaxAuthList();
            list.Load(eitherLanguage ? new RowFilter("sName = ? OR sNameF = ?", name, name) : new RowFilter("sName = ?", name));
            return list.Count == 0 ? 0 : list[0].Id;
        }

        /// <summary>All tax codes, each with its taxes.</summary>
        public IBasicList GetTaxCodeWithDetailColl(int taxRevision)
        {
            TaxCodeList list = new TaxCodeList();
            list.LoadAll();
            BasicList<TaxCode> codes = new BasicList<TaxCode>();
            foreach (TaxCode code in list)
            {
                codes.Add(code);
            }
            return codes;
        }

        /// <summary>True when the exemptions (CustTaxDetail) exempt the tax authority.</summary>
        public static bool IsTaxExempt(IBasicList exempts, int taxAuthId)
        {
            foreach (CustTaxDetail detail in exempts)
            {
                if (detail.TaxAuthID == taxAuthId && detail.Exempt)
                {
                    return true;
                }
            }
            return false;
        }
    }
}
