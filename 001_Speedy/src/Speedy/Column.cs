/*
 * Keeps one typed value for a table column, along with its name, alias, size and the nullable, key
 * and identity flags. SetValue(object) picks a private overload by the lowercased full name of
 * DataType, converts the input and stores it in the backing field for that type. Read uses the
 * same name switch to return that field boxed. Every type has its own field, so DataType must be
 * set before SetValue and kept afterwards, or Read returns a field that was never written.
 * DefaultValue gives a per-type "no value" marker, and Compare orders columns by Name.
 */
using System;
using System.Collections.Generic;

namespace Speedy
{
    public class Column : System.Collections.Generic.IComparer<Column> 
    {
        /// <summary>
        /// Only the field that matches DataType is written, and the others keep their defaults. A
        /// Read before any SetValue gives 0, false or DateTime.MinValue, or null rather than an
        /// empty string for a string column.
        /// </summary>
        private int int_val;
		private short int16_val;
        private decimal dec_val;
        private string str_val;
        private bool bool_val;
        private DateTime date_val;
        byte byte_val;

        private void SetValue(int value){ this.int_val = value; }
        private void SetValue(decimal value) { this.dec_val = value; }
        private void SetValue(DateTime value) { this.date_val = value; }
        private void SetValue(string value) { this.str_val = value; }
        private void SetValue(bool value) { this.bool_val = value; }
		private void SetValue(short value) { this.int16_val = value; }
        private void SetValue(byte value) { this.byte_val = value; }

        /// <summary>
        /// For a non-string column, null or empty text and text that fails the digit check return
        /// without touching the field, so the earlier value stays and no error is raised. A string
        /// column calls ToString on the value, so the value must not be null.
        /// </summary>
        public void SetValue(object value) {

            if (DataType.ToString().ToLower() == "system.string")
                SetValue(value.ToString());

            else if (value != null && !String.IsNullOrEmpty(value.ToString())) {
                string type = DataType.ToString().ToLowerInvariant();

                // The type name is lowercased with the invariant culture, so the case labels
                // match in any current culture.
                switch (type) {
                    case "system.decimal":
                        // '.' and ',' pass the digit check, so "3.5" is stored too; the parse uses
                        // the current culture.
                        if (DigitControl(value.ToString().Replace('.', '0').Replace(',', '0')))
                            SetValue(Convert.ToDecimal(value));
                        break;

                    // "12" and "-7" are stored, while "12.0" fails the check and is ignored.
                    // Digits beyond the Int32 range, such as "3000000000", pass the check, and
                    // Convert.ToInt32 throws an OverflowException.
                    case "system.int32":
                        if (DigitControl(value.ToString()))
                            SetValue(Convert.ToInt32(value));
                        break;


					// The check is the same as for Int32, but the range is -32768 to 32767, so
					// "40000" passes the digit check and throws an OverflowException.
					case "system.int16":
                        if (DigitControl(value.ToString()))
                            SetValue(Convert.ToInt16(value));
                        break;

                    // No digit check runs here. The conversion uses the current culture, and text
                    // it cannot read throws a FormatException instead of being skipped.
                    case "system.datetime":
                            SetValue(Convert.ToDateTime(value));
                        break;

                    // "true" or "False" is parsed in any letter case. Otherwise a digit string
                    // counts as true unless it is zero, so "0" gives false and "5" or "-2" give
                    // true. Any other text is ignored.
                    case "system.boolean":
                        bool parsed;
                        if (Boolean.TryParse(value.ToString(), out parsed))
                            SetValue(parsed);
                        else if (DigitControl(value.ToString()))
                            SetValue(Convert.ToDecimal(value) != 0);
                        break;
                    // A number above 255 or below 0, such as "300" or "-5", passes the check
                    // and Convert.ToByte throws an OverflowException.
                    case "system.byte":
                        if (DigitControl(value.ToString()))
                            SetValue(Convert.ToByte(value));
                        break;
                }
            }

        }

        /// <summary>
        /// Empty text returns true, but SetValue never passes it. A leading minus is allowed.
        /// char.IsDigit also accepts Unicode decimal digits.
        /// </summary>
        private bool DigitControl(string value) { 
            // Only one leading minus is removed, and only when more characters follow. "-" alone
            // fails because '-' is not a digit, and "--5" becomes "-5", which also fails.
            if (value.Length > 1 && value[0] == '-')
                value = value.Substring(1);
            char[] kontrol = value.ToCharArray();

            for (int k = 0; k < kontrol.Length; k++) { 
                char basamak = kontrol[k];

                if (!char.IsDigit(basamak))
                return false;
            }

            return true;
        }

        private int ReadInt32() { return this.int_val; }
        private decimal ReadDecimal() { return this.dec_val; }
        private DateTime ReadDate() { return this.date_val; }
        private string ReadString() { return this.str_val; }
        private bool ReadBool() { return this.bool_val; }
		private short ReadInt16() { return this.int16_val; }
        private byte ReadByte() { return this.byte_val; }

        /// <summary>
        /// A type outside the seven cases, such as Guid, returns null, the same as DefaultValue's
        /// fallback.
        /// </summary>
        public object Read() {
            switch (this.DataType.ToString().ToLowerInvariant()) {
                case "system.string":
                    return ReadString();

                case "system.decimal":
                    return ReadDecimal();

                case "system.int32":
                    return ReadInt32();

                case "system.int16":
                    return ReadInt16();
				case "system.datetime":
                    return ReadDate();

                case "system.boolean":
                    return ReadBool();
                case "system.byte":
                    return ReadByte();

                default:
                    return null;

            }
        }

        /// <summary>
        /// Matched by its full name string, so only the seven System types named in SetValue and
        /// Read hold a value. A column of any other type accepts SetValue without storing anything.
        /// </summary>
        Type dataType;
        public System.Type DataType
        {
            get { return dataType; }
            set { dataType = value; }
        }

        string name;

        public string Name
        {
            get { return name; }
            set { name = value; }
        }

        /// <summary>
        /// SetValue does not check the value against Size, so a string longer than Size is stored
        /// whole.
        /// </summary>
        short size;

        public short Size
        {
            get { return size; }
            set { size = value; }
        }

        bool isnullable;

        public bool isNullable
        {
            get { return isnullable; }
            set { isnullable = value; }
        }

        bool Iskey;

        public bool isKey
        {
            get { return Iskey; }
            set { Iskey = value; }
        }

        string alias;

        public string Alias
        {
            get { return alias; }
            set { alias = value; }
        }

        bool isidentity;

        public bool isIdentity
        {
            get { return isidentity; }
            set { isidentity = value; }
        }


        /// <summary>
        /// MinValue stands for "no value". The type name is lowercased with the invariant culture,
        /// so Int32 and Int16 match in any culture. Byte has no case and gives null.
        /// </summary>
        public object DefaultValue() {
            switch (this.DataType.ToString().ToLowerInvariant()) {
                case "system.string":
                    return String.Empty;
               

                case "system.decimal":
                    return Decimal.MinValue;
                   

                case "system.int32":
                    return Int32.MinValue;
                 

                case "system.int16":
                    return Int16.MinValue;
                

                case "system.datetime":
                    return DateTime.MinValue;
                   

                 
                case "system.boolean":
                    return false;
               

                default:
                    return null;

            }
        }
        /// <summary>
        /// A null or empty Alias falls back to Name. For example, Name "cust_id" with Alias
        /// "Customer" gives "Customer".
        /// </summary>
        public override string ToString()
        {
            if (String.IsNullOrEmpty(this.Alias))
                return this.Name;
            else
                return this.Alias;
        }

        /// <summary>
        /// Each constructor sets any flag it is not given to false and, where no size is given,
        /// sets Size to 0. No value is set, so Read returns the field defaults until SetValue runs.
        /// </summary>
        public Column(Type dataType, string name, short size)
        {
            this.DataType = dataType;
            this.Name = name;
            this.Size = size;
            this.isNullable = false;
            this.isKey = false;
            this.isIdentity = false;
        }

        public Column(Type dataType, string name)
        {
            this.DataType = dataType;
            this.Name = name;
            this.Size = 0;
            this.isNullable = false;
            this.isKey = false;
            this.isIdentity = false;
        }

        public Column(Type dataType, string name, bool isnullable)
        {
            this.DataType = dataType;
            this.Name = name;
            this.Size = 0;
            this.isNullable = isnullable;
            this.isKey = false;
            this.isIdentity = false;
        }

        public Column(Type dataType, string name, short size, bool isnullable)
        {
            this.DataType = dataType;
            this.Name = name;
            this.Size = size;
            this.isNullable = isnullable;
            this.isKey = false;
            this.isIdentity = false;
        }

        public Column(Type dataType, string name, short size, bool isnullable, bool iskey)
        {
            this.DataType = dataType;
            this.Name = name;
            this.Size = size;
            this.isNullable = isnullable;
            this.isKey = iskey;
            this.isIdentity = false;
        }

        public Column(Type dataType, string name, short size, bool isnullable, bool iskey, bool isidentity)
        {
            this.DataType = dataType;
            this.Name = name;
            this.Size = size;
            this.isNullable = isnullable;
            this.isKey = iskey;
            this.isIdentity = isidentity;
        }


        #region IComparer<Column> Members

        /// <summary>
        /// Orders by Name, and equal names give 0. A null x or y throws.
        /// </summary>
        public int Compare(Column x, Column y)
        {
            // The ordinal compare uses character codes, so "Zip" sorts before "age" and the
            // current culture plays no part. The instance the method is called on is not used.
            return String.CompareOrdinal(x.Name, y.Name);
        }

        #endregion
    }
}
