/*
 * Holds one typed value for a database column together with its schema flags, and turns it into a
 * SQL Server Compact parameter. SetValue(object) looks at DataType, converts the input and writes
 * it into one of several private fields. Read later picks the field by the same DataType, and
 * CreateParameter wraps that result with the column's name prefixed by '@' and its Size. The
 * stored value depends on DataType, so changing DataType after a set makes Read return a
 * different, usually default, field. The key, identity and nullable flags are only stored; no code
 * in this class reads them.
 */
using System;

namespace TORRIFEN.Data
{
    public class Column : QueryItem,IDisposable
    {
        /// <summary>
        /// One field per storage type. Only the field that matches DataType is written or read, so
        /// the others keep old or default values. Decimal, Money and Float all share dec_val.
        /// </summary>
        private int int_val;
        private Int16 int16_val;
        private decimal dec_val;
        private string str_val;
        private bool bool_val;
        private DateTime date_val;
        private byte byte_val;

        System.Data.SqlDbType sqlType;

        public System.Data.SqlDbType DataType
        {
            get { return sqlType; }
            set { sqlType = value; }
        }

        /// <summary>
        /// Passed to the parameter as its size. The constructors without a size argument leave it
        /// at 0.
        /// </summary>
        private short columnSize;

        public short Size
        {
            get { return columnSize; }
            set { columnSize = value; }
        }

        private bool nullable;

        public bool isNullable
        {
            get { return nullable; }
            set { nullable = value; }
        }

        private bool keyColumn;

        public bool isKey
        {
            get { return keyColumn; }
            set { keyColumn = value; }
        }

        private bool identityColumn;

        public bool isIdentity
        {
            get { return identityColumn; }
            set { identityColumn = value; }
        }

        /// <summary>
        /// The typed overloads are private and are reached only through SetValue(object), which
        /// chooses one by DataType.
        /// </summary>
        private void SetValue(int value)
        {
            int_val = value;
        }

        private void SetValue(decimal value)
        {
            dec_val = value;
        }

        private void SetValue(DateTime value)
        {
            date_val = value;
        }

        private void SetValue(string value)
        {
            str_val = value;
        }

        private void SetValue(bool value)
        {
            bool_val = value;
        }

        private void SetValue(Int16 value)
        {
            int16_val = value;
        }

        private void SetValue(byte value)
        {
            byte_val = value;
        }

        /// <summary>
        /// Converts value according to DataType and stores it. Null input leaves the stored value
        /// unchanged rather than clearing it, and so does input whose ToString is empty for
        /// non-string types. Example: for an Int column, SetValue("42") passes DigitControl and
        /// stores 42, while SetValue("4a") fails it and the previous value stays.
        /// </summary>
        public void SetValue(object value)
        {
            if (value != null)
            {
                // String types take ToString of any input, so an int 5 stored in an NVarChar
                // column becomes "5". No length check against Size is made.
                if (DataType == System.Data.SqlDbType.VarChar || DataType == System.Data.SqlDbType.NVarChar || DataType == System.Data.SqlDbType.NText
                    || DataType == System.Data.SqlDbType.NChar || DataType == System.Data.SqlDbType.Text)
                    SetValue(value.ToString());
                else
                {
                    if (value != null)
                    {
                        if (!(String.IsNullOrEmpty(value.ToString())))
                        {
                            switch (DataType)
                            {
                                case System.Data.SqlDbType.BigInt:
                                    break;
                                case System.Data.SqlDbType.Binary:
                                    // A single byte is stored. A number above 255 or below 0
                                    // makes Convert.ToByte throw OverflowException.
                                    if (DigitControl(value.ToString()))
                                        SetValue(Convert.ToByte(value));
                                    break;
                                case System.Data.SqlDbType.Bit:
                                    // A bool is stored as is. Numeric input is true when non-zero.
                                    if (value is bool)
                                        SetValue((bool)value);
                                    else if (DigitControl(value.ToString()))
                                        SetValue(Convert.ToDecimal(value) != 0);
                                    break;
                                case System.Data.SqlDbType.Char:
                                    break;
                                // This case does not go through DigitControl. Convert.ToDateTime
                                // parses strings with the current culture and throws
                                // FormatException on text that is not a date.
                                case System.Data.SqlDbType.DateTime:
                                    SetValue(Convert.ToDateTime(value));
                                    break;
                                case System.Data.SqlDbType.Decimal:
                                    if (DigitControl(value.ToString()))
                                        SetValue(Convert.ToDecimal(value));
                                    break;
                                // Float input is kept as a decimal, so Read returns a decimal for
                                // Float columns, not a double.
                                case System.Data.SqlDbType.Float:
                                    if (DigitControl(value.ToString()))
                                        SetValue(Convert.ToDecimal(value));
                                    break;
                                case System.Data.SqlDbType.Image:
                                    break;
                                // For a boxed fractional number, Convert.ToInt32 rounds to the
                                // nearest even integer: 2.5 becomes 2 and 3.5 becomes 4. The
                                // string "2.5" passes DigitControl but then throws
                                // FormatException.
                                case System.Data.SqlDbType.Int:
                                    if (DigitControl(value.ToString()))
                                        SetValue(Convert.ToInt32(value));
                                    break;
                                case System.Data.SqlDbType.Money:
                                    if (DigitControl(value.ToString()))
                                        SetValue(Convert.ToDecimal(value));
                                    break;
                                case System.Data.SqlDbType.NChar:
                                    break;
                                case System.Data.SqlDbType.NText:
                                    break;
                                case System.Data.SqlDbType.NVarChar:
                                    break;
                                case System.Data.SqlDbType.Real:
                                    break;
                                // Convert.ToInt16 throws OverflowException outside -32768 to
                                // 32767, so "40000" passes DigitControl and then throws.
                                case System.Data.SqlDbType.SmallInt:
                                    if (DigitControl(value.ToString()))
                                        SetValue(Convert.ToInt16(value));
                                    break;
                                case System.Data.SqlDbType.Text:
                                    break;
                                default:
                                    break;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Accepts only digits, '.' and ','. Both separators count as digits, so "12.5" is checked
        /// as "1205" and passes. A leading minus is allowed. An exponent fails, so "1e3" is ignored.
        /// The parse that follows uses the current culture and can still throw on a string that
        /// passed.
        /// </summary>
        private bool DigitControl(string value)
        {
            // The length check keeps a lone "-" as it is, and it then fails on its minus sign.
            // Empty input returns true, but SetValue(object) has already skipped empty strings.
            if (value.Length > 1 && value[0] == '-')
                value = value.Substring(1);
            char[] digits = value.Replace('.', '0').Replace(',', '0').ToCharArray();
            for (int i = 0; i < digits.Length; i++)
            {
                char c = digits[i];
                // Char.IsDigit accepts any Unicode decimal digit, not only 0 to 9, and the Convert
                // call that follows can reject such a string.
                if (!Char.IsDigit(c))
                    return false;
            }

            return true;
        }

        /// <summary>
        /// Builds a parameter named "@" + DbAdi with DataType and Size, and takes its Value from
        /// Read, so SetValue has to run first. A column that was never set yields the default for
        /// its type, such as 0 for Int or a null string for NVarChar.
        /// </summary>
        public System.Data.SqlServerCe.SqlCeParameter CreateParameter()
        {
            System.Data.SqlServerCe.SqlCeParameter p;
            p = new System.Data.SqlServerCe.SqlCeParameter("@" + DbAdi, DataType, (int)Size);
            p.Value = Read();
            return p;
        }

        private Int32 ReadInt32()
        {
            return int_val;
        }

        private decimal ReadDecimal()
        {
            return dec_val;
        }

        private DateTime ReadDate()
        {
            return date_val;
        }

        private string ReadString()
        {
            return str_val;
        }

        private bool ReadBool()
        {
            return bool_val;
        }

        private Int16 ReadInt16()
        {
            return int16_val;
        }

        private byte ReadByte()
        {
            return byte_val;
        }

        /// <summary>
        /// Returns the stored value boxed as the CLR type that matches DataType: string, decimal,
        /// int, short, DateTime, bool or byte. Types without a case, such as BigInt, return null.
        /// Fields never set read as their defaults, so an unset Int column reads 0, not DBNull.
        /// </summary>
        public object Read()
        {
            switch (DataType)
            {
                case System.Data.SqlDbType.VarChar:
                    return ReadString();
                case System.Data.SqlDbType.NVarChar:
                    return ReadString();
                case System.Data.SqlDbType.NText:
                    return ReadString();
                case System.Data.SqlDbType.NChar:
                    return ReadString();
                case System.Data.SqlDbType.Text:
                    return ReadString();
                case System.Data.SqlDbType.Decimal:
                    return ReadDecimal();
                case System.Data.SqlDbType.Money:
                    return ReadDecimal();
                case System.Data.SqlDbType.Float:
                    return ReadDecimal();
                case System.Data.SqlDbType.Int:
                    return ReadInt32();
                case System.Data.SqlDbType.SmallInt:
                    return ReadInt16();
                case System.Data.SqlDbType.DateTime:
                    return ReadDate();
                case System.Data.SqlDbType.Bit:
                    return ReadBool();
                case System.Data.SqlDbType.Binary:
                    return ReadByte();
            }
            return null;
        }

        /// <summary>
        /// Leaves DataType at its zero value, SqlDbType.BigInt, so Read returns null until DataType
        /// is set.
        /// </summary>
        public Column()
        {
        }

        /// <summary>
        /// The overloads differ only in which of Size, isNullable, isKey and isIdentity they take.
        /// Any value not given defaults to 0 or false.
        /// </summary>
        public Column(System.Data.SqlDbType dataType, string name)
        {
            DataType = dataType;
            DbAdi = name;
            Size = 0;
            isNullable = false;
            isKey = false;
            isIdentity = false;
        }

        public Column(System.Data.SqlDbType dataType, string name, short size)
        {
            DataType = dataType;
            DbAdi = name;
            Size = size;
            isNullable = false;
            isKey = false;
            isIdentity = false;
        }

        public Column(System.Data.SqlDbType dataType, string name, bool isnullable)
        {
            DataType = dataType;
            DbAdi = name;
            Size = 0;
            isNullable = isnullable;
            isKey = false;
            isIdentity = false;
        }

        public Column(System.Data.SqlDbType dataType, string name, short size, bool isnullable)
        {
            DataType = dataType;
            DbAdi = name;
            Size = size;
            isNullable = isnullable;
            isKey = false;
            isIdentity = false;
        }

        public Column(System.Data.SqlDbType dataType, string name, short size, bool isnullable, bool iskey)
        {
            DataType = dataType;
            DbAdi = name;
            Size = size;
            isNullable = isnullable;
            isKey = iskey;
            isIdentity = false;
        }

        public Column(System.Data.SqlDbType dataType, string name, short size, bool isnullable, bool iskey, bool isidentity)
        {
            DataType = dataType;
            DbAdi = name;
            Size = size;
            isNullable = isnullable;
            isKey = iskey;
            isIdentity = isidentity;
        }

        /// <summary>
        /// Only suppresses finalization. The class holds nothing to release, and disposing does not
        /// clear the stored value.
        /// </summary>
        public void Dispose()
        {
            GC.SuppressFinalize(this);
        }
    }
}
