/*
 * Describes the invoice header table as a set of Column objects in a MasterTable subclass. The
 * constructor creates one Column per field, giving each a .NET type and a column name, and stores
 * it through the matching property. Callers then reach each column through that property.
 */
using System;

namespace Speedy
{
	/// <summary>
	/// The dbInvoiceHeader class defines the InvoiceHeader table.
	/// </summary>
	public class dbInvoiceHeader : MasterTable
	{
		/// <summary>
		/// Backing fields for the column properties; each stays null until the constructor assigns
		/// it.
		/// </summary>
		private Column createDateColumn;
        private Column updateDateColumn;
        private Column savedFlagColumn;
        private Column sendFlagColumn;
		private Column terminalIDColumn;
		private Column documentTypeColumn;
		private Column documentSeriesColumn;
		private Column customerCodeColumn;
		private Column documentDateColumn;
		private Column subTotalColumn;
		private Column vatTotalColumn;
		private Column discountTotalColumn;
		private Column grandTotalColumn;

		/// <summary>
		/// Each property only exposes its field; a setter replaces the Column the constructor
		/// created, so later readers get the new object.
		/// </summary>
		public Column createDate
		{
			get
			{ return createDateColumn; }
			set
			{ createDateColumn = value; }
		}
		public Column updateDate
		{
			get
			{ return updateDateColumn; }
			set
			{ updateDateColumn = value; }
		}
		public Column savedFlag
		{
			get
			{ return savedFlagColumn; }
			set
			{ savedFlagColumn = value; }
		}
		public Column sendFlag
		{
			get
			{ return sendFlagColumn; }
			set
			{ sendFlagColumn = value; }
		}
		public Column terminalID
		{
			get
			{ return terminalIDColumn; }
			set
			{ terminalIDColumn = value; }
		}
		public Column documentType
		{
			get
			{ return documentTypeColumn; }
			set
			{ documentTypeColumn = value; }
		}
		public Column documentSeries
		{
			get
			{ return documentSeriesColumn; }
			set
			{ documentSeriesColumn = value; }
		}
		public Column customerCode
		{
			get
			{ return customerCodeColumn; }
			set
			{ customerCodeColumn = value; }
		}
		public Column documentDate
		{
			get
			{ return documentDateColumn; }
			set
			{ documentDateColumn = value; }
		}
		public Column subTotal
		{
			get
			{ return subTotalColumn; }
			set
			{ subTotalColumn = value; }
		}
		public Column vatTotal
		{
			get
			{ return vatTotalColumn; }
			set
			{ vatTotalColumn = value; }
		}
		public Column discountTotal
		{
			get
			{ return discountTotalColumn; }
			set
			{ discountTotalColumn = value; }
		}
		public Column grandTotal
		{
			get
			{ return grandTotalColumn; }
			set
			{ grandTotalColumn = value; }
		}

		/// <summary>
		/// Constructor for the dbInvoiceHeader class.
		/// </summary>		
		public dbInvoiceHeader()
		{
            // Column names are the table's names, not the property names, so they can differ, as
            // with sendFlag and grandTotal below.
            createDate = new Column(typeof(DateTime), "CREATE_DATE");
			updateDate = new Column(typeof(DateTime), "UPDATE_DATE");
			savedFlag = new Column(typeof(bool), "SAVED_FLAG");
			// The property is sendFlag but the column name is SENT_FLAG.
			sendFlag = new Column(typeof(bool), "SENT_FLAG");
			// Terminal ID, document type and document series take the same three extra arguments,
			// (short)0, false and true, unlike the columns built from type and name only.
			terminalID = new Column( typeof(int),"TERMINAL_ID", (short)0, false, true);
			documentType = new Column(typeof(DocumentTypes), "DOCUMENT_TYPE", (short)0, false, true);
			documentSeries = new Column( typeof(int), "DOCUMENT_SERIES", (short)0, false, true);
			// Customer code alone is given the short value 25 besides its type and name.
			customerCode = new Column(typeof(string), "CUSTOMER_CODE", (short)25);
			documentDate = new Column(typeof(System.DateTime), "DOCUMENT_DATE");
			subTotal = new Column(typeof(Decimal), "SUBTOTAL");
			vatTotal = new Column(typeof(decimal), "VAT_TOTAL");
			discountTotal = new Column(typeof(decimal), "DISCOUNT_TOTAL");
			// The grandTotal property maps to the GENERAL_TOTAL column name.
			grandTotal = new Column(typeof(decimal), "GENERAL_TOTAL");
		}
	}
}
