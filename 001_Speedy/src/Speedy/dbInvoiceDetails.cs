/*
 * Names the eighteen columns of an invoice line: its header and line number, promotion, product,
 * quantity, price, five discount rates, VAT rate, totals and currency. Each column is built with
 * only a type and a name. Unlike the other table classes, the constructor sets no TableName and
 * adds none of these columns to Columns, so they are held only in the fields behind the
 * properties.
 */
using System.Data.SqlClient;

namespace Speedy
{
    public class dbInvoiceDetails : MasterTable
    {
        Column _id;
        Column _headerId;
        Column _lineNumber;
        Column _promoId;
        Column _productId;
        Column _amount;
        Column _price;
        Column _disc1;
        Column _disc2;
        Column _disc3;
        Column _disc4;
        Column _disc5;
        Column _vatRate;
        Column _discTotal;
        Column _lineTotal;
        Column _lineNetTotal;
        Column _currency;
        Column _currencyRate;

        /// <summary>
        /// Each setter replaces the Column object outright, and code holding the previous instance
        /// keeps the old one.
        /// </summary>
        public Column id { get { return _id; } set { _id = value; } }
        public Column headerId { get { return _headerId; } set { _headerId = value; } }
        public Column lineNumber { get { return _lineNumber; } set { _lineNumber = value; } }
        public Column promoId { get { return _promoId; } set { _promoId = value; } }
        public Column productId { get { return _productId; } set { _productId = value; } }
        public Column amount { get { return _amount; } set { _amount = value; } }
        public Column price { get { return _price; } set { _price = value; } }
        public Column disc1 { get { return _disc1; } set { _disc1 = value; } }
        public Column disc2 { get { return _disc2; } set { _disc2 = value; } }
        public Column disc3 { get { return _disc3; } set { _disc3 = value; } }
        public Column disc4 { get { return _disc4; } set { _disc4 = value; } }
        public Column disc5 { get { return _disc5; } set { _disc5 = value; } }
        public Column vatRate { get { return _vatRate; } set { _vatRate = value; } }
        public Column discTotal { get { return _discTotal; } set { _discTotal = value; } }
        public Column lineTotal { get { return _lineTotal; } set { _lineTotal = value; } }
        public Column lineNetTotal { get { return _lineNetTotal; } set { _lineNetTotal = value; } }
        public Column currency { get { return _currency; } set { _currency = value; } }
        public Column currencyRate { get { return _currencyRate; } set { _currencyRate = value; } }

        public dbInvoiceDetails()
        {
            // The two-argument form passes none of the extra arguments that the other table
            // classes give some of their columns.
            id = new Column(typeof(int), "ID");
            headerId = new Column(typeof(int), "HEADER_ID");
            lineNumber = new Column(typeof(int), "LINE_NUMBER");
            promoId = new Column(typeof(int), "PROMO_ID");
            productId = new Column(typeof(int), "PRODUCT_ID");
            amount = new Column(typeof(decimal), "AMOUNT");
            price = new Column(typeof(decimal), "PRICE");
            // The five discount rates are separate decimal columns, and this class stores them
            // side by side without computing anything from them.
            disc1 = new Column(typeof(decimal), "DISCOUNT_RATE_1");
            disc2 = new Column(typeof(decimal), "DISCOUNT_RATE_2");
            disc3 = new Column(typeof(decimal), "DISCOUNT_RATE_3");
            disc4 = new Column(typeof(decimal), "DISCOUNT_RATE_4");
            disc5 = new Column(typeof(decimal), "DISCOUNT_RATE_5");
            // VAT_RATE and CURRENCY are int, while the amounts, prices, totals and CURRENCY_RATE
            // are decimal.
            vatRate = new Column(typeof(int), "VAT_RATE");
            discTotal = new Column(typeof(decimal), "DISCOUNT_TOTAL");
            lineTotal = new Column(typeof(decimal), "LINE_TOTAL");
            lineNetTotal = new Column(typeof(decimal), "LINE_NET_TOTAL");
            currency = new Column(typeof(int), "CURRENCY");
            currencyRate = new Column(typeof(decimal), "CURRENCY_RATE");
        }
    }
}
