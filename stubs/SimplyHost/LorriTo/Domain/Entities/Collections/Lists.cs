// Stand-in for the host accounting program's LorriTo.Domain.Entities.Collections: the lists of the
// company's records.
using LorriTo.Domain.Entities.Support;

namespace LorriTo.Domain.Entities.Collections
{
    public class CustomerList : RowEntityList<Customer, CustomerDHO>
    {
    }

    public class CustShpList : RowEntityList<CustShp, CustShpDHO>
    {
    }

    public class CustTaxDetailList : RowEntityList<CustTaxDetail, CustTaxDetailDHO>
    {
    }

    public class AccountList : RowEntityList<Account, AccountDHO>
    {
    }

    public class CurrencyInfoList : RowEntityList<CurrencyInfo, CurrencyDHO>
    {
    }

    public class ExchRateList : RowEntityList<ExchRateRec, ExchRateDHO>
    {
    }

    public class TaxAuthList : RowEntityList<TaxAuth, TaxAuthDHO>
    {
    }

    public class TaxableTaxList : RowEntityList<TaxableTax, TaxableTaxDHO>
    {
    }

    public class TaxCodeList : RowEntityList<TaxCode, TaxCodeDHO>
    {
    }

    public class TaxCodeDetailList : RowEntityList<TaxCodeDetail, TaxCodeDetailDHO>
    {
    }

    public class SDataTaxList : RowEntityList<SDataTax, SDataTaxDHO>
    {
    }

    public class ITRecList : RowEntityList<ITRec, ITRecDHO>
    {
    }

    public class ITRecLineList : RowEntityList<ITRecLine, ITRecLineDHO>
    {
    }

    public class ITRecTaxList : RowEntityList<ITRecTax, ITRecTaxDHO>
    {
    }

    public class ReceiptHeaderList : RowEntityList<ReceiptHeader, ReceiptHeaderDHO>
    {
    }

    public class ReceiptLineList : RowEntityList<ReceiptLine, ReceiptLineDHO>
    {
    }
}
