using System;
using System.Globalization;

namespace TORRIFEN.Functions
{
    /// <summary>
    /// Conversions of database values and of dates kept as text (settings, document keys).
    /// </summary>
    public static class Cevir
    {
        const string DateFormat = "yyyy-MM-dd HH:mm:ss";

        /// <summary>
        /// Null and DBNull give the type's default ("" for strings); anything else is converted.
        /// </summary>
        public static T Parse<T>(object value)
        {
            return Parse(value, typeof(T) == typeof(string) ? (T)(object)string.Empty : default(T));
        }

        public static T Parse<T>(object value, T defaultValue)
        {
            if (value == null || value == DBNull.Value) return defaultValue;
            if (value is T) return (T)value;
            if (typeof(T) != typeof(string) && value is string && ((string)value).Trim().Length == 0) return defaultValue;
            return (T)Convert.ChangeType(value, typeof(T));
        }

        public static string DateToString(DateTime date)
        {
            return date.ToString(DateFormat, CultureInfo.InvariantCulture);
        }

        public static DateTime StringToDate(string text)
        {
            DateTime date;
            if (DateTime.TryParseExact(text, DateFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, out date)) return date;
            return DateTime.Parse(text);
        }
    }
}
