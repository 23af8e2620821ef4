/*
 * Static text helpers for laying out printed documents: fixed-width space padding, a one-based
 * substring, null-aware number formatting, replacement of Turkish letters, culture lookups for the
 * currency symbol and decimal separator, and conversion of an amount into Turkish words. SagSpace
 * and SolSpace build on Space, ParseDecimalSpreator builds on GetDecimalSeparator and Mid, and
 * SayiyiYaziyaCevir builds on the two private digit-word tables. The only shared state is the
 * CurrencySymbol field, filled from the current culture by the first GetCurSymbol or
 * GetDecimalSeparator call.
 */
using System;
using System.Windows.Forms;
using System.Drawing.Printing;

namespace TORRIFEN
{
    public class Strings
    {
        /// <summary>
        /// Appends one space per count; a zero or negative count gives an empty string, which is
        /// what lets the padding helpers leave over-long values unchanged.
        /// </summary>
        public static String Space(Int32 sayi)
        {
            String key = string.Empty;

            for (Int32 i = 0; i < sayi; i++)
                key += " ";

            return key;
        }
        /// <summary>
        /// Pads on the right to sayi characters; a value already longer than sayi comes back as is,
        /// not cut.
        /// </summary>
        public static string SagSpace(string deger, int sayi)
        {
            return deger + Strings.Space(sayi - deger.Length);
        }
        /// <summary>
        /// Pads on the left instead, right-aligning the value, e.g. "12.50" with 8 gives three
        /// spaces then "12.50".
        /// </summary>
        public static string SolSpace(string deger, int sayi)
        {
            return Strings.Space(sayi - deger.Length) + deger;
        }
        public static String vbCrLf
        {
            get { return "\r\n"; }
        }
        public static int Len(string deger)
        {
            return deger.Length;
        }
        /// <summary>
        /// One-based substring: Start below 1 or a negative Length throws ArgumentException. A null
        /// string, zero Length or Start past the end gives an empty string, and a range past the
        /// end is clipped, e.g. Mid("ABCDE", 4, 5) gives "DE" while Mid("ABCDE", 2, 3) gives "BCD".
        /// </summary>
        public static string Mid(String str, int Start, int Length)
        {
            if (Start <= 0)
            {
                throw new ArgumentException("Argument_GTZero1");
            }
            if (Length < 0)
            {
                throw new ArgumentException("Argument_GEZero1");
            }
            if ((Length == 0) || (str == null))
            {
                return "";
            }
            int num2 = str.Length;
            if (Start > num2)
            {
                return "";
            }
            if ((Start + Length) > num2)
            {
                return str.Substring(Start - 1);
            }
            return str.Substring(Start - 1, Length);
        }
        /// <summary>
        /// Null and DBNull give an empty string; double, decimal, int and short use the format
        /// string, and any other type ignores it and uses ToString().
        /// </summary>
        public static string Format(object value, string format)
        {
            if (((value != null) && !object.ReferenceEquals(value, DBNull.Value)))
            {
                if (value is double)
                    return ((double)value).ToString(format);
                else if (value is decimal)
                    return ((decimal)value).ToString(format);
                else if (value is int)
                    return ((int)value).ToString(format);
                else if (value is short)
                    return ((short)value).ToString(format);
                else
                    return value.ToString();
            }
            return "";

        }
        /// <summary>
        /// Türkçe karakterleri string den recvoke eder
        /// </summary>
        public static string ConvertTurkisCharacter(string text)
        {
            // Each Turkish letter is swapped for its closest ASCII letter, so dotless ı becomes i
            // and dotted İ becomes I; other characters stay as they are.
            return text.Replace('Ü', 'U').Replace('İ', 'I').Replace('Ö', 'O').Replace('Ş', 'S').Replace('Ç', 'C').Replace('ç', 'c').Replace('ü', 'u').Replace('ı', 'i').Replace('ş', 's').Replace('ö', 'o').Replace('Ğ', 'G').Replace('ğ', 'g');
        }
        /// <summary>
        /// Bilgisayarda yüklü kültür dosyasındaki parabirimi sembol karakterini alır
        /// </summary>
        private static string CurrencySymbol = string.Empty;
        /// <summary>
        /// Bilgisayarda yüklü kültür dosyasındaki parabirimi sembol karakterini alır
        /// </summary>
        public static string GetCurSymbol()
        {
            // The symbol is cached after the first read, so a later culture change in the process
            // is not seen; an empty symbol is read again on every call.
            if (string.IsNullOrEmpty(CurrencySymbol))
            {
                System.Globalization.NumberFormatInfo CloneNumberFormat = (System.Globalization.NumberFormatInfo)System.Globalization.NumberFormatInfo.CurrentInfo.Clone();
                CurrencySymbol = CloneNumberFormat.CurrencySymbol;
            }
            return CurrencySymbol;
        }
        /// <summary>
        /// Bilgisayarda yüklü kültür dosyasındaki ondalık ayıraç karakterini alır
        /// </summary>
        public static string GetDecimalSeparator()
        {
            // Returns the currency decimal separator, not the number one, read fresh on each call,
            // and fills the CurrencySymbol cache as a side effect.
            System.Globalization.NumberFormatInfo CloneNumberFormat = (System.Globalization.NumberFormatInfo)System.Globalization.NumberFormatInfo.CurrentInfo.Clone();
            if (string.IsNullOrEmpty(CurrencySymbol))
            {
                CurrencySymbol = CloneNumberFormat.CurrencySymbol;
            }
            return CloneNumberFormat.CurrencyDecimalSeparator;

        }
        /// <summary>
        /// Decimal ayıraç hüznesinde sadece girilen değerin uzunluğu kadar sayıdan oluşan string değer alır.
        /// </summary>
        /// <param name="value">İçindeki Ondalık ayıraç karakterini kapsayan değer.</param>
        /// <param name="decimalLenght">Virgülden sonra gösterilecek hane sayısı miktarı.(decimal lenght)</param>
        public static string ParseDecimalSpreator(string value, int decimalLenght)
        {
            // Cuts, without rounding, the digits after the separator down to decimalLenght, e.g.
            // with a comma separator "12,3456" and 2 give "12,34". A value without the separator,
            // or a length of zero or less, comes back unchanged.
            string Separator = GetDecimalSeparator();
            if ((value.IndexOf(GetDecimalSeparator()) > -1) && decimalLenght > 0)
            {
                // Convert.ToChar needs a one-character separator; anything after a second
                // separator is dropped.
                string[] str = value.Split(Convert.ToChar(Separator));
                return str[0] + Separator + Strings.Mid(str[1], 1, decimalLenght);
            }
            return value;
        }
        #region Para Birimini Yazı Formatına Çevirir
        /// <summary>
        /// Walks the integer part from the hundred-millions place down writing Turkish number
        /// words, then dvzSembol, then the two rounded fractional digits as words with krsSembol.
        /// Traced for 1250.75, "TL", "KR": thousands digit 1 adds "BİN ", hundreds 2 adds "İKİ YÜZ
        /// ", tens 5 adds "ELLİ ", the zero units digit adds " TL ", and 75 adds "YETMİŞ BEŞ KR",
        /// giving "YANLIZ  BİN İKİ YÜZ ELLİ  TL YETMİŞ BEŞ KR".
        /// </summary>
        public static string SayiyiYaziyaCevir(double fiyat, string dvzSembol, string krsSembol)
        {
            // The "YOK" symbol suppresses the whole text.
            if (dvzSembol == "YOK")
                return "";
            string FiyatYazi = "YANLIZ  ";
            double Deger = 0;
            // These flags record that a digit was written in a higher place of a group, so the
            // group word (MİLYON, BİN) or krsSembol is still written when the following digit is
            // zero.
            int YuzVar = 0; int MilyonKeskinVar = 0; int BinVar = 0;
            int KurusVar = 0;

            Deger = Math.Floor(fiyat / 100000000);
            // Digits above 1 get their word before YÜZ; a digit of exactly 1 writes YÜZ alone, the
            // same split the other hundreds places use.
            if (Deger > 1)
            {
                FiyatYazi = digitConverter1(Convert.ToInt32(Deger)) + " YÜZ ";
                YuzVar = 1;
            }
            else if (Deger == 1)
            {
                FiyatYazi = "YÜZ ";
                YuzVar = 1;
            }

            fiyat = fiyat % 100000000;
            Deger = Math.Floor(fiyat / 10000000);
            if (Deger >= 1)
            {
                FiyatYazi = FiyatYazi + digitConverter2(Convert.ToInt32(Deger)) + " ";
                YuzVar = 1;
            }
            fiyat = fiyat % 10000000;

            Deger = Math.Floor(fiyat / 1000000);
            if (Deger >= 1)
            {
                FiyatYazi = FiyatYazi + digitConverter1(Convert.ToInt32(Deger)) + " MİLYON ";
            }
            else if (YuzVar == 1)
            {
                // No millions digit, but a hundred- or ten-millions digit was written, so MİLYON
                // is still added.
                FiyatYazi += "MİLYON";
            }
            fiyat = fiyat % 1000000;

            Deger = Math.Floor(fiyat / 100000);
            if (Deger > 1)
            {
                FiyatYazi = FiyatYazi + digitConverter1(Convert.ToInt32(Deger)) + " YÜZ ";
                MilyonKeskinVar = 1;
            }
            else if (Deger == 1)
            {
                FiyatYazi += " YÜZ ";
                MilyonKeskinVar = 1;
            }

            fiyat = fiyat % 100000;
            Deger = Math.Floor(fiyat / 10000);
            if (Deger >= 1)
            {
                FiyatYazi = FiyatYazi + digitConverter2(Convert.ToInt32(Deger)) + " ";
                MilyonKeskinVar = 1;
            }
            fiyat = fiyat % 10000;

            Deger = Math.Floor(fiyat / 1000);
            // With a hundred- or ten-thousands digit written, BİN is added even for a zero
            // thousands digit, since digitConverter1(0) returns an empty word; a lone thousands
            // digit of 1 falls to the next branch and writes BİN without BİR.
            if (Deger > 1 || MilyonKeskinVar == 1)
            {
                FiyatYazi = FiyatYazi + digitConverter1(Convert.ToInt32(Deger)) + " BİN ";
            }
            else if (MilyonKeskinVar == 1 || Deger == 1)
            {
                MilyonKeskinVar = 1;
                FiyatYazi += "BİN ";
            }
            fiyat = fiyat % 1000;

            Deger = Math.Floor(fiyat / 100);
            if (Deger > 1)
            {
                FiyatYazi = FiyatYazi + digitConverter1(Convert.ToInt32(Deger)) + " YÜZ ";
                BinVar = 1;
            }
            else if (Deger == 1)
            {
                FiyatYazi += " YÜZ ";
                BinVar = 1;
            }
            fiyat = fiyat % 100;

            Deger = Math.Floor(fiyat / 10);
            if (Deger >= 1)
            {
                FiyatYazi = FiyatYazi + digitConverter2(Convert.ToInt32(Deger)) + " ";
                BinVar = 1;
            }
            fiyat = fiyat % 10;

            Deger = Math.Floor(fiyat);
            if (Deger >= 1)
                FiyatYazi = (FiyatYazi + digitConverter1(Convert.ToInt32(Deger))) + " " + dvzSembol + " ";
            else if (BinVar == 1 || MilyonKeskinVar == 1 ||
                YuzVar == 1)
                FiyatYazi = FiyatYazi + " " + dvzSembol + " ";
            else
                FiyatYazi = FiyatYazi + " " + dvzSembol + " ";
            // The fraction is scaled to two digits and rounded, e.g. 0.75 becomes 75, then split
            // into tens and units words.
            fiyat = Math.Round((fiyat - Math.Floor(fiyat)) * 100);

            Deger = Math.Floor(fiyat / 10);
            if (Deger >= 1)
            {
                FiyatYazi = FiyatYazi + digitConverter2(Convert.ToInt32(Deger)) + " ";
                KurusVar = 1;
            }
            Deger = fiyat % 10;
            if (Deger >= 1)
            {
                FiyatYazi = (FiyatYazi + digitConverter1(Convert.ToInt32(Deger))) + " " + krsSembol;
            }
            else if (KurusVar == 1)
            {
                FiyatYazi = FiyatYazi + " " + krsSembol;
            }
            return FiyatYazi;
        }
        #region Sayı -->Yazi Dönüştütme Alt Fonksiyonları
        /// <summary>
        /// Maps 1–9 to Turkish unit words; any other value, including 0, gives an empty string,
        /// which the callers rely on for zero digits.
        /// </summary>
        private static string digitConverter1(int digit)
        {
            string key = "";
            switch (digit)
            {
                case 1:
                    key = "BİR"; break;
                case 2:
                    key = "İKİ"; break;
                case 3:
                    key = "ÜÇ"; break;
                case 4:
                    key = "DÖRT"; break;
                case 5:
                    key = "BEŞ"; break;
                case 6:
                    key = "ALTI"; break;
                case 7:
                    key = "YEDİ"; break;
                case 8:
                    key = "SEKİZ"; break;
                case 9:
                    key = "DOKUZ"; break;
            }
            return key;
        }
        /// <summary>
        /// Maps 1–9 to the Turkish words for ten through ninety; other values give an empty string.
        /// </summary>
        private static string digitConverter2(int digit)
        {
            string key = "";
            switch (digit)
            {
                case 1:
                    key = "ON";
                    break;
                case 2:
                    key = "YİRMİ"; break;
                case 3:
                    key = "OTUZ"; break;
                case 4:
                    key = "KIRK"; break;
                case 5:
                    key = "ELLİ"; break;
                case 6:
                    key = "ALTMIŞ"; break;
                case 7:
                    key = "YETMİŞ"; break;
                case 8:
                    key = "SEKSEN"; break;
                case 9:
                    key = "DOKSAN"; break;
            }
            return key;
        }
        #endregion

        #endregion
    }
}
