/*
 * Converts dates between compact Japanese era codes and Western dates, formats them for screens
 * and print, and does month arithmetic, fiscal-year lookup and validity checks. The compact forms
 * are GYYMM and GYYMMDD: one era digit, then a two-digit era year, a month and, for the longer
 * form, a day. Parsing goes through the shared JapaneseCalendar field jc, or through a per-call
 * ja-JP culture whose calendar is switched to JapaneseCalendar so that the "g" specifier prints
 * the era name. Conversion failures are caught and reported as an empty string, or as false for
 * the checks. Many methods chain: month forms append "01" and reuse the day converter, GetSinryo
 * and AddMonth feed the fiscal-year and print helpers, and isValidDate converts through
 * FromGYYMMDDToYYYYMMDD before testing the era range tables.
 */
using System;
using System.Globalization;

namespace SELTARIA.TALNONOR
{
    /// <summary>
    /// 日付処理クラス
    /// クラス名：LanviBex
    /// </summary>
    public static class LanviBex
    {
        #region　定数
        /// <summary>
        /// Values for isValidDate's chk argument, each choosing which era range table (day, month
        /// or year precision) the converted date is compared against. DATECHECK_NONE skips the era
        /// range test, so only the conversion and calendar checks apply.
        /// </summary>
        private const int DATECHECK_NONE = 0;
        private const int DATECHECK_YMD = 1;
        private const int DATECHECK_YM = 2;
        private const int DATECHECK_Y = 3;
        #endregion

        #region　公開メソッド
        /// <summary>
        /// 和暦年月に変換して表示を行います。
        /// </summary>
        /// <param name="Value">和暦年月を表す文字列</param>
        /// <returns>
        /// 和暦年月に変換した値を返却する。
        /// </returns>
        public static string FromDateTimeToWarekiNengetu(DateTime Value)
        {
            // A new ja-JP instance has its calendar replaced by JapaneseCalendar, so "g" prints
            // the era name and "yy" the year within the era. Because the instance is new, the
            // change does not touch CultureInfo.CurrentCulture.
            System.Globalization.CultureInfo culture = new System.Globalization.CultureInfo("ja-JP", true);
            culture.DateTimeFormat.Calendar = new System.Globalization.JapaneseCalendar();
            try
            {
                // For 15 April 2018 this gives "平成30年04月". A DateTime outside the range that
                // JapaneseCalendar supports makes formatting throw, and the catch turns that into
                // an empty string.
                return Value.ToString("gyy年MM月", culture);
            }
            catch
            {
                return "";
            }
        }

        /// <summary>
        /// 和暦年月日に変換して表示を行います。
        /// </summary>
        /// <param name="Value">和暦年月日を表す文字列</param>
        /// <returns>
        /// 和暦年月日に変換した値を返却する。
        /// </returns>
        public static string FromDateTimeToWarekiNengappi(DateTime Value)
        {
            System.Globalization.CultureInfo culture = new System.Globalization.CultureInfo("ja-JP", true);
            culture.DateTimeFormat.Calendar = new System.Globalization.JapaneseCalendar();
            try
            {
                // Same as the month version but with the day added. For 5 April 2018 this gives
                // "平成30年04月05日".
                return Value.ToString("gyy年MM月dd日", culture);
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// 和暦年月に変換して表示を行います。
        /// </summary>
        /// <param name="Value">和暦年月を表す文字列</param>
        /// <returns>
        /// 和暦年月に変換した値を返却する。
        /// </returns>
        public static string FromGYYMMToWarekiNengetu(string Value)
        {
            try
            {
                // The one-argument overload passes zero_fill as false, so single-digit years and
                // months print without a leading zero.
                return FromGYYMMToWarekiNengetu(Value, false);
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// 和暦年月に変換して表示を行います。
        /// </summary>
        /// <param name="Value">和暦年月を表す文字列</param>
        /// <returns>
        /// 和暦年月に変換した値を返却する。
        /// </returns>
        public static string FromGYYMMToWarekiNengetu(string Value, bool zero_fill)
        {
            try
            {
                System.Globalization.CultureInfo culture = new System.Globalization.CultureInfo("ja-JP", true);
                culture.DateTimeFormat.Calendar = new System.Globalization.JapaneseCalendar();

                int iEra;
                int iYear;
                int iMonth;
                DateTime d_StartDateTime;

                // Fixed positions: character 0 is the era number, characters 1–2 are the era year
                // and 3–4 are the month. Anything after the fifth character is ignored, so a
                // GYYMMDD value also works. A shorter string, a null or a non-digit throws, and
                // the method returns an empty string.
                iEra = int.Parse(Value.Substring(0, 1));
                iYear = int.Parse(Value.Substring(1, 2));
                iMonth = int.Parse(Value.Substring(3, 2));

                // The shared jc calendar turns the era fields into a Gregorian DateTime on day 1,
                // using JapaneseCalendar's era numbering (1 Meiji, 2 Taisho, 3 Showa, 4 Heisei). A
                // month outside 1–12, or an era year the calendar rejects, throws. The local
                // culture is used only to print the result.
                d_StartDateTime = jc.ToDateTime(iYear, iMonth, 1, 0, 0, 0, 0, iEra);

                if (zero_fill)
                {
                    return d_StartDateTime.ToString("gyy年MM月", culture);
                }
                else
                { 
                    // Example: "43004" gives "平成30年04月" with zero_fill and "平成30年4月" without it.
                    // Heisei 5 shows as "平成05年" or "平成5年".
                    return d_StartDateTime.ToString("gy年M月", culture);
                }
            }
            catch
            {
                return "";

            }
        }
        /// <summary>
        /// 和暦年月日に変換して表示を行います。
        /// </summary>
        /// <param name="Value">和暦年月日を表す文字列</param>
        /// <returns>
        /// 和暦年月日に変換した値を返却する。
        /// </returns>
        public static string FromGYYMMDDToWarekiNengappi(string Value)
        {
            try
            {
                // Delegates with zero_fill false. The inner method already catches its own
                // failures, so this catch is reached only by an exception thrown outside that
                // call.
                return FromGYYMMDDToWarekiNengappi(Value, false);
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// 和暦年月日に変換して表示を行います。
        /// </summary>
        /// <param name="Value">和暦年月日を表す文字列</param>
        /// <returns>
        /// 和暦年月日に変換した値を返却する。
        /// </returns>
        public static string FromGYYMMDDToWarekiNengappi(string Value, bool zero_fill)
        {
            try
            {
                System.Globalization.CultureInfo culture = new System.Globalization.CultureInfo("ja-JP", true);
                culture.DateTimeFormat.Calendar = new System.Globalization.JapaneseCalendar();

                int iEra;
                int iYear;
                int iMonth;
                int iDay;
                DateTime d_StartDateTime;

                // Same fixed positions as the month version, plus the day at characters 5–6, so
                // Value needs at least seven characters.
                iEra = int.Parse(Value.Substring(0, 1));
                iYear = int.Parse(Value.Substring(1, 2));
                iMonth = int.Parse(Value.Substring(3, 2));
                iDay = int.Parse(Value.Substring(5, 2));

                // jc rejects a day that does not exist in that month, for example day 31 in April.
                // That failure surfaces as an empty string.
                d_StartDateTime = jc.ToDateTime(iYear, iMonth, iDay, 0, 0, 0, 0, iEra);

                if (zero_fill)
                {
                    return d_StartDateTime.ToString("gyy年MM月dd日", culture);
                }
                else
                {
                    // Example: "4300405" gives "平成30年4月5日", or "平成30年04月05日" with zero_fill.
                    return d_StartDateTime.ToString("gy年M月d日", culture);
                }
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// 和暦年月に変換して表示を行います。
        /// </summary>
        /// <param name="Value">和暦年月を表す文字列</param>
        /// <returns>
        /// 和暦年月に変換した値を返却する。
        /// </returns>
        public static string FromYYYYMMToWarekiNengetu(string Value)
        {
            System.Globalization.CultureInfo culture = new System.Globalization.CultureInfo("ja-JP", true);
            culture.DateTimeFormat.Calendar = new System.Globalization.JapaneseCalendar();

            try
            {
                // ParseExact with the invariant culture needs exactly four year digits followed by
                // two month digits. "2018/04" or "20184" throws and gives an empty string, while
                // "201804" gives "平成30年04月".
                DateTime d_DateTime = DateTime.ParseExact(Value, "yyyyMM", System.Globalization.CultureInfo.InvariantCulture);
                return d_DateTime.ToString("gyy年MM月", culture);
            }
            catch
            {
                return "";
            }

        }
        /// <summary>
        /// 和暦年月日に変換して表示を行います。
        /// </summary>
        /// <param name="Value">和暦年月日を表す文字列</param>
        /// <returns>
        /// 和暦年月日に変換した値を返却する。
        /// </returns>
        public static string FromYYYYMMDDToWarekiNengappi(string Value)
        {
            System.Globalization.CultureInfo culture = new System.Globalization.CultureInfo("ja-JP", true);
            culture.DateTimeFormat.Calendar = new System.Globalization.JapaneseCalendar();

            try
            {
                // Needs exactly eight digits. "20180405" gives "平成30年04月05日", and an impossible
                // date such as "20180231" gives an empty string.
                DateTime d_DateTime = DateTime.ParseExact(Value, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture);
                return d_DateTime.ToString("gyy年MM月dd日", culture);
            }
            catch
            {
                return "";
            }
        }

        /// <summary>
        /// 西暦年月をGYYMM型に変換して表示を行います。
        /// </summary>
        /// <param name="Value">和暦年月日を表す文字列</param>
        /// <returns>
        /// 和暦年月日に変換した値を返却する。
        /// </returns>
        public static string FromYYYYMMToGYYMM(string Value)
        {
            try
            {
                // A null value or a length other than six returns early. The length check makes
                // the "0000/00" pattern below split the value into exactly four year digits and
                // two month digits.
                if (Value == null) { return ""; }
                if (Value.Length != 6) { return ""; }

                System.Globalization.CultureInfo culture = new System.Globalization.CultureInfo("ja-JP", true);
                culture.DateTimeFormat.Calendar = new System.Globalization.JapaneseCalendar();

                // The custom numeric format puts the last two digits after a literal "/", so
                // 201804 becomes "2018/04". DateTime.Parse reads that under the current culture as
                // 1 April 2018. A non-digit value makes long.Parse throw.
                DateTime d_DateTime = DateTime.Parse(string.Format("{0:0000/00}", long.Parse(Value)));
                // GetEra gives the era number and GetYear the year within that era, and both are
                // padded to two digits. Example: "201804" → era 4, year 30, month 4 → "43004".
                return string.Format("{0}{1:00}{2:00}", culture.DateTimeFormat.Calendar.GetEra(d_DateTime), culture.DateTimeFormat.Calendar.GetYear(d_DateTime), d_DateTime.Month);
            }
            catch
            {
                return "";

            }
        }
        /// <summary>
        /// 西暦年月日をGYYMMDD型に変換して表示を行います。
        /// </summary>
        /// <param name="Value">和暦年月日を表す文字列</param>
        /// <returns>
        /// 和暦年月日に変換した値を返却する。
        /// </returns>
        public static string FromYYYYMMDDToGYYMMDD(string Value)
        {
            try
            {
                // A null value or a length other than eight returns early, so the "0000/00/00"
                // pattern splits into year, month and day.
                if (Value == null) { return ""; }
                if (Value.Length != 8) { return ""; }

                System.Globalization.CultureInfo culture = new System.Globalization.CultureInfo("ja-JP", true);
                culture.DateTimeFormat.Calendar = new System.Globalization.JapaneseCalendar();

                // 20180405 becomes "2018/04/05" and then the DateTime 5 April 2018. An impossible
                // day fails in DateTime.Parse, which yields an empty string.
                DateTime d_DateTime = DateTime.Parse(string.Format("{0:0000/00/00}", long.Parse(Value)));
                // Continuing the example, era 4, year 30, month 4 and day 5 give "4300405".
                return string.Format("{0}{1:00}{2:00}{3:00}", culture.DateTimeFormat.Calendar.GetEra(d_DateTime), culture.DateTimeFormat.Calendar.GetYear(d_DateTime), d_DateTime.Month, d_DateTime.Day);
            }
            catch
            {
                return "";

            }
        }
        /// <summary>
        /// 西暦年月をGYYMM型に変換して表示を行います。
        /// </summary>
        /// <param name="Value">和暦年月日を表す文字列</param>
        /// <returns>
        /// 和暦年月日に変換した値を返却する。
        /// </returns>
        public static string FromSeirekiNengetuToGYYMM(string Value)
        {
            try
            {
                // Removing the slashes turns "2018/04" into "201804" for FromYYYYMMToGYYMM. An
                // unpadded "2018/4" becomes five characters and fails its length check. A null
                // value throws on Replace, so the result is an empty string.
                return FromYYYYMMToGYYMM(Value.Replace("/", ""));
            }
            catch
            {
                return "";

            }
        }
        /// <summary>
        /// 西暦年月日をGYYMMDD型に変換して表示を行います。
        /// </summary>
        /// <param name="Value">和暦年月日を表す文字列</param>
        /// <returns>
        /// 和暦年月日に変換した値を返却する。
        /// </returns>
        public static string FromSeirekiNengappiToGYYMMDD(string Value)
        {
            try
            {
                // "2018/04/05" becomes "20180405" and then "4300405". Unpadded parts such as
                // "2018/4/5" fail the eight-character check.
                return FromYYYYMMDDToGYYMMDD(Value.Replace("/", ""));
            }
            catch
            {
                return "";

            }
        }

        /// <summary>
        /// 現在の日付を西暦で漢字に変換して表示を行います。
        /// </summary>
        /// <param name="Value">和暦年月を表す文字列</param>
        /// <returns>
        /// 西暦年月に変換した文字列を返却する。
        /// </returns>
        public static string FromGYYMMToKanjiSeirekiNengetu(string Value)
        {
            try
            {
                // "01" is added to reuse the 7-character day converter.
                string YYYYMMDD = FromGYYMMDDToYYYYMMDD(Value + "01");
                // If the day converter failed it returned an empty string, long.Parse throws here,
                // and the catch returns an empty string. Otherwise "20180401" is rebuilt as a
                // DateTime and printed with the current culture, because no culture is passed, so
                // "43004" gives "2018年04月".
                DateTime d_DateTime = DateTime.Parse(string.Format("{0:0000/00/00}", long.Parse(YYYYMMDD)));
                return d_DateTime.ToString("yyyy年MM月");
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// 現在の日付を西暦で漢字に変換して表示を行います。
        /// </summary>
        /// <param name="Value">和暦年月を表す文字列</param>
        /// <returns>
        /// 西暦年月日に変換した文字列を返却する。
        /// </returns>
        public static string FromGYYMMDDToKanjiSeirekiNengappi(string Value)
        {
            // The method needs exactly seven characters, GYYMMDD. These checks sit outside the
            // try, so a null never reaches Substring.
            if (Value == null) { return ""; }
            if (Value.Length != 7) { return ""; }

            try
            {
                System.Globalization.CultureInfo culture = new System.Globalization.CultureInfo("ja-JP", true);
                culture.DateTimeFormat.Calendar = new System.Globalization.JapaneseCalendar();

                int iEra;
                int iYear;
                int iMonth;
                int iDay;
                DateTime d_StartDateTime;

                iEra = int.Parse(Value.Substring(0, 1));
                iYear = int.Parse(Value.Substring(1, 2));
                iMonth = int.Parse(Value.Substring(3, 2));
                iDay = int.Parse(Value.Substring(5, 2));

                // This uses the local culture's JapaneseCalendar rather than jc. Both interpret
                // the era numbers the same way.
                d_StartDateTime = culture.DateTimeFormat.Calendar.ToDateTime(iYear, iMonth, iDay, 0, 0, 0, 0, iEra);
                // Example: "4300405" gives "2018年04月05日". No culture is passed, so the current
                // culture prints the year.
                return d_StartDateTime.ToString("yyyy年MM月dd日");
            }
            catch
            {
                return "";
            }
        }

        /// <summary>
        /// 和暦日付を西暦日付に変換を行います。エラーの場合は空白を返しす。
        /// </summary>
        /// <param name="Value">和暦年月を表す文字列</param>
        /// <returns>
        /// 西暦年月に変換した文字列を返却する。
        /// </returns>
        public static string FromGYYMMToYYYYMM(string Value)
        {
            try
            {
                // "43004" becomes "4300401", then "20180401", then a DateTime, and is printed as
                // "201804".
                string YYYYMMDD = FromGYYMMDDToYYYYMMDD(Value + "01");
                DateTime d_DateTime = DateTime.Parse(string.Format("{0:0000/00/00}", long.Parse(YYYYMMDD)));
                return d_DateTime.ToString("yyyyMM");
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// 和暦日付を西暦日付に変換を行います。エラーの場合は空白を返しす。
        /// </summary>
        /// <param name="Value">和暦年月を表す文字列</param>
        /// <returns>
        /// 西暦年月日に変換した文字列を返却する。
        /// </returns>
        public static string FromGYYMMDDToYYYYMMDD(string Value)
        {
            // The month converters reuse this method after appending "01", and isValidDate calls
            // it too. Each of them relies on its empty-string result to detect that the conversion
            // failed.
            if (Value == null) { return ""; }
            if (Value.Length != 7) { return ""; }

            try
            {
                System.Globalization.CultureInfo culture = new System.Globalization.CultureInfo("ja-JP", true);
                culture.DateTimeFormat.Calendar = new System.Globalization.JapaneseCalendar();

                int iEra;
                int iYear;
                int iMonth;
                int iDay;
                DateTime d_StartDateTime;

                iEra = int.Parse(Value.Substring(0, 1));
                iYear = int.Parse(Value.Substring(1, 2));
                iMonth = int.Parse(Value.Substring(3, 2));
                iDay = int.Parse(Value.Substring(5, 2));

                d_StartDateTime = culture.DateTimeFormat.Calendar.ToDateTime(iYear, iMonth, iDay, 0, 0, 0, 0, iEra);
                // Example: "4300405" gives "20180405", eight digits with no separators.
                return d_StartDateTime.ToString("yyyyMMdd");
            }
            catch
            {
                return "";
            }
        }

        /// <summary>
        /// 和暦日付を西暦日付に変換を行います。エラーの場合は空白を返しす。
        /// </summary>
        /// <param name="Value">和暦年月を表す文字列</param>
        /// <returns>
        /// 西暦年月に変換した文字列を返却する。
        /// </returns>
        public static string FromGYYMMToSeirekiNengetu(string Value)
        {
            try
            {
                string YYYYMMDD = FromGYYMMDDToYYYYMMDD(Value + "01");
                DateTime d_DateTime = DateTime.Parse(string.Format("{0:0000/00/00}", long.Parse(YYYYMMDD)));
                // In a DateTime format the "/" stands for the current culture's date separator.
                // With a "/" separator, "43004" gives "2018/04".
                return d_DateTime.ToString("yyyy/MM");
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// 和暦年月日を西暦年月日に変換します。エラーの場合は空白を返却する。
        /// </summary>
        /// <param name="Value">和暦年月を表す文字列</param>
        /// <returns>
        /// 西暦年月に変換した文字列を返却する。
        /// </returns>
        public static string FromGYYMMDDToSeirekiNengappi(string Value)
        {
            if (Value == null) { return ""; }
            if (Value.Length != 7) { return ""; }

            try
            {
                System.Globalization.CultureInfo culture = new System.Globalization.CultureInfo("ja-JP", true);
                culture.DateTimeFormat.Calendar = new System.Globalization.JapaneseCalendar();

                int iEra;
                int iYear;
                int iMonth;
                int iDay;
                DateTime d_StartDateTime;

                iEra = int.Parse(Value.Substring(0, 1));
                iYear = int.Parse(Value.Substring(1, 2));
                iMonth = int.Parse(Value.Substring(3, 2));
                iDay = int.Parse(Value.Substring(5, 2));

                d_StartDateTime = culture.DateTimeFormat.Calendar.ToDateTime(iYear, iMonth, iDay, 0, 0, 0, 0, iEra);
                // Example: "4300405" gives "2018/04/05", with the current culture's date
                // separator.
                return d_StartDateTime.ToString("yyyy/MM/dd");
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// 和暦年月日を西暦日付に変換します。エラーの場合は空白を返却する。
        /// </summary>
        /// <param name="Value">和暦年月を表す文字列</param>
        /// <returns>
        /// 西暦年月に変換した文字列を返却する。
        /// </returns>
        public static string FromGYYMMDDToDate(string Value)
        {
            //元号年月日
            if (Value == null) { return ""; }
            if (Value.Length != 7) { return ""; }

            try
            {
                // An empty result from the converter makes long.Parse throw, so a well-formed but
                // impossible date still ends in an empty string.
                string YYYYMMDD = FromGYYMMDDToYYYYMMDD(Value);
                DateTime d_DateTime = DateTime.Parse(string.Format("{0:0000/00/00}", long.Parse(YYYYMMDD)));
                // ToString with no format uses the current culture's general date-and-time
                // pattern, so the text includes the time of day, which is midnight here.
                return d_DateTime.ToString();
            }
            catch
            {
                return "";
            }
        }

        /// <summary>
        /// 現在日付の和暦年月を取得する。
        /// </summary>
        /// <returns>
        /// 現在の和暦の年月を返却する。
        /// </returns>
        public static string GetWarekiNengetu()
        {
            System.Globalization.CultureInfo culture = new System.Globalization.CultureInfo("ja-JP", true);
            culture.DateTimeFormat.Calendar = new System.Globalization.JapaneseCalendar();

            try
            {
                // Reads the local clock on every call. On 15 April 2018 this gives "平成30年04月".
                return DateTime.Now.ToString("gyy年MM月", culture);
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// 現在日付の和暦日付を取得する。
        /// </summary>
        /// <returns>
        /// 現在の和暦の年月日を返却する。
        /// </returns>
        public static string GetWarekiNengappi()
        {
            System.Globalization.CultureInfo culture = new System.Globalization.CultureInfo("ja-JP", true);
            culture.DateTimeFormat.Calendar = new System.Globalization.JapaneseCalendar();

            try
            {
                // On 15 April 2018 this gives "平成30年04月15日".
                return DateTime.Now.ToString("gyy年MM月dd日", culture);
            }
            catch
            {
                return "";
            }
        }

        /// <summary>
        /// Returns today's Western year and month as "yyyy/MM", where "/" is the current culture's
        /// date separator.
        /// </summary>
        public static string GetToSeirekiNengetu()
        {
            try
            {
                return DateTime.Now.ToString("yyyy/MM");
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// Returns today's Western date as "yyyy/MM/dd", where "/" is the current culture's date
        /// separator.
        /// </summary>
        public static string GetSeirekiNengappi()
        {
            try
            {
                return DateTime.Now.ToString("yyyy/MM/dd");
            }
            catch
            {
                return "";
            }
        }

        // 現在の西暦(漢字変換)

        /// <summary>
        /// 現在日付の西暦(漢字変換)を取得する。
        /// </summary>
        /// <returns>
        /// 現在の西暦の年月を返却する。
        /// </returns>
        public static string GetKanjiSeirekiNengetu()
        {
            try
            {
                // On 15 April 2018 this gives "2018年04月", formatted with the current culture.
                return DateTime.Now.ToString("yyyy年MM月");
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// 現在日付の西暦(漢字変換)を取得する。
        /// </summary>
        /// <returns>
        /// 現在の西暦の年月日を返却する。
        /// </returns>
        public static string GetKanjiSeirekiNengappi()
        {
            try
            {
                return DateTime.Now.ToString("yyyy年MM月dd日");
            }
            catch
            {
                return "";
            }
        }

        /// <summary>
        /// 現在日付のGYYMM型の年月を取得する。
        /// </summary>
        /// <returns>
        /// 現在のGYYMM型の年月を返却する。
        /// </returns>
        public static string GetGYYMM()
        {
            try
            {
                // Builds "yyyy/MM" from today and passes it on. That method strips only literal
                // "/" characters, so the result is six digits when the current culture's separator
                // is "/". On 15 April 2018 this gives "43004".
                return FromSeirekiNengetuToGYYMM(DateTime.Now.ToString("yyyy/MM"));
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// 現在日付のGYYMMDD型の年月日を取得する。
        /// </summary>
        /// <returns>
        /// 現在のGYYMMDD型の年月日を返却する。
        /// </returns>
        public static string GetGYYMMDD()
        {
            try
            {
                // Same path at day precision. On 15 April 2018 this gives "4300415".
                return FromSeirekiNengappiToGYYMMDD(DateTime.Now.ToString("yyyy/MM/dd"));
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// 現在日付のYYYYMM型の年月を取得する。
        /// </summary>
        /// <returns>
        /// 現在のYYYYMM型の年月を返却する。
        /// </returns>
        public static string GetYYYYMM()
        {
            try
            {
                // The slash is removed to leave six digits, for example "201804", when the current
                // culture's separator is "/".
                return DateTime.Now.ToString("yyyy/MM").Replace("/", "");
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// 現在日付のYYYYMMDD型の年月日を取得する。
        /// </summary>
        /// <returns>
        /// 現在のYYYYMMDD型の年月日を返却する。
        /// </returns>
        public static string GetYYYYMMDD()
        {
            try
            {
                // Gives eight digits, for example "20180415", under the same separator condition.
                return DateTime.Now.ToString("yyyy/MM/dd").Replace("/", "");
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// GYYMMDD型の二つの日付の差分日数を返却する。
        /// </summary>
        /// <returns>
        /// 差分日数を返却する。
        /// </returns>
        public static string HowManyDays(string StartDay, string EndDay)
        {
            try
            {
                int iEra;
                int iYear;
                int iMonth;
                int iDays;

                TimeSpan d_HowDay;

                DateTime d_StartDate;

                // Both arguments are read by fixed position as GYYMMDD and need at least seven
                // characters. A null or short string throws and the method returns an empty
                // string.
                iEra = int.Parse(StartDay.Substring(0, 1));
                iYear = int.Parse(StartDay.Substring(1, 2));
                iMonth = int.Parse(StartDay.Substring(3, 2));
                iDays = int.Parse(StartDay.Substring(5, 2));

                // Both dates fall at midnight, so their difference is a whole number of days.
                d_StartDate = jc.ToDateTime(iYear, iMonth, iDays, 0, 0, 0, 0, iEra);

                iEra = int.Parse(EndDay.Substring(0, 1));
                iYear = int.Parse(EndDay.Substring(1, 2));
                iMonth = int.Parse(EndDay.Substring(3, 2));
                iDays = int.Parse(EndDay.Substring(5, 2));

                d_HowDay = jc.ToDateTime(iYear, iMonth, iDays, 0, 0, 0, 0, iEra) - d_StartDate;

                // TimeSpan.Days is negative when EndDay is earlier and "0" for the same day.
                // Example: "4300401" to "4300501" gives "30".
                return d_HowDay.Days.ToString();
            }
            catch
            {
                return "";
            }
        }

        /// <summary>
        /// GYYMM型の二つの日付の差分月数を返却する。
        /// </summary>
        /// <returns>
        /// 差分月数を返却する。
        /// </returns>
        public static string HowManyMonth(string StartMonth, string EndMonth)
        {
            try
            {
                int iEra;
                int iYear;
                int iMonth;

                DateTime d_StartDate;
                DateTime d_EndDate;

                // Only the first five characters are read and the day is fixed at 1, so GYYMMDD
                // input is accepted too.
                iEra = int.Parse(StartMonth.Substring(0, 1));
                iYear = int.Parse(StartMonth.Substring(1, 2));
                iMonth = int.Parse(StartMonth.Substring(3, 2));

                d_StartDate = jc.ToDateTime(iYear, iMonth, 1, 0, 0, 0, 0, iEra);

                iEra = int.Parse(EndMonth.Substring(0, 1));
                iYear = int.Parse(EndMonth.Substring(1, 2));
                iMonth = int.Parse(EndMonth.Substring(3, 2));

                d_EndDate = jc.ToDateTime(iYear, iMonth, 1, 0, 0, 0, 0, iEra);

                // The difference uses only year and month. From 2018/04 to 2019/03: 3 + (2019 −
                // 2018) × 12 − 4 = 11. A negative value means EndMonth is earlier.
                return ((d_EndDate.Month + ((d_EndDate.Year - d_StartDate.Year) * 12)) - d_StartDate.Month).ToString();
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// gymmdd型の二つの日付の差分月数を返却する。
        /// </summary>
        /// <returns>
        /// 差分月数を返却する。
        /// </returns>
        public static string HowManyMonthDATE(string StartMonth, string EndMonth)
        {
            try
            {
                int iEra;
                int iYear;
                int iMonth;
                int iDay;

                DateTime d_StartDate;
                DateTime d_EndDate;

                iEra = int.Parse(StartMonth.Substring(0, 1));
                iYear = int.Parse(StartMonth.Substring(1, 2));
                iMonth = int.Parse(StartMonth.Substring(3, 2));
                iDay = int.Parse(StartMonth.Substring(5, 2));

                // The day is parsed and validated, so an impossible day throws and returns an
                // empty string even though the day takes no part in the count.
                d_StartDate = jc.ToDateTime(iYear, iMonth, iDay, 0, 0, 0, 0, iEra);

                iEra = int.Parse(EndMonth.Substring(0, 1));
                iYear = int.Parse(EndMonth.Substring(1, 2));
                iMonth = int.Parse(EndMonth.Substring(3, 2));
                iDay = int.Parse(EndMonth.Substring(5, 2));

                d_EndDate = jc.ToDateTime(iYear, iMonth, iDay, 0, 0, 0, 0, iEra);

                // Same month-only formula, so days are ignored: 2018/01/31 to 2018/02/01 counts as
                // 1 month.
                return ((d_EndDate.Month + ((d_EndDate.Year - d_StartDate.Year) * 12)) - d_StartDate.Month).ToString();
            }
            catch
            {
                return "";
            }
        }

        /// <summary>
        /// GYYMMDD型の日付を元に和暦年度を返却する。
        /// </summary>
        /// <returns>
        /// 診療年月
        /// </returns>
        public static string GetWarekiNend(string Value)
        {
            try
            {
                // The value is first moved back one month by GetSinryo, so the input is taken as
                // the month after the treatment month. "43103" (2019/03) becomes "43102"
                // (2019/02), which is fiscal 2018 and prints as "平成 30 年度".
                Value = GetSinryo(Value);
                System.Globalization.CultureInfo culture = new System.Globalization.CultureInfo("ja-JP", true);
                culture.DateTimeFormat.Calendar = new System.Globalization.JapaneseCalendar();

                int iEra;
                int iYear;
                int iMonth;
                DateTime d_StartDateTime;

                iEra = int.Parse(Value.Substring(0, 1));
                iYear = int.Parse(Value.Substring(1, 2));
                iMonth = int.Parse(Value.Substring(3, 2));

                d_StartDateTime = jc.ToDateTime(iYear, iMonth, 1, 0, 0, 0, 0, iEra);

                // Fiscal years start in April. January to March belong to the previous year. For
                // example, a treatment month of 2020/02 gives fiscal year 2019, printed in era
                // form. The era is that of the fiscal year's first day, 1 April.
                if ((1 <= d_StartDateTime.Month) && (3 >= d_StartDateTime.Month))
                {
                    d_StartDateTime = d_StartDateTime.AddYears(-1);
                }
                d_StartDateTime = new DateTime(d_StartDateTime.Year, 4, 1);

                return d_StartDateTime.ToString("g y 年度", culture);

            }
            catch
            {
                return "";
            }
        }

        /// <summary>
        /// GYYMMDD型の日付を元にGY型の年度を返却する。
        /// </summary>
        /// <returns>
        /// 年度
        /// </returns>
        public static string GetGYYNend(string Value)
        {
            try
            {
                // The same one-month shift as GetWarekiNend applies before the fiscal year is
                // worked out.
                Value = GetSinryo(Value);
                System.Globalization.CultureInfo culture = new System.Globalization.CultureInfo("ja-JP", true);
                culture.DateTimeFormat.Calendar = new System.Globalization.JapaneseCalendar();

                int iEra;
                int iYear;
                int iMonth;
                DateTime d_StartDateTime;

                iEra = int.Parse(Value.Substring(0, 1));
                iYear = int.Parse(Value.Substring(1, 2));
                iMonth = int.Parse(Value.Substring(3, 2));

                d_StartDateTime = jc.ToDateTime(iYear, iMonth, 1, 0, 0, 0, 0, iEra);

                if ((1 <= d_StartDateTime.Month) && (3 >= d_StartDateTime.Month))
                {
                    d_StartDateTime = d_StartDateTime.AddYears(-1);
                }
                d_StartDateTime = new DateTime(d_StartDateTime.Year, 4, 1);

                // 1 April of the fiscal year is converted to GYYMM and cut to its first three
                // characters, the era digit and the year. "43103" → "43102" → 2018/04 → "43004" →
                // "430". If the conversion returns an empty string, Substring throws and the
                // result is an empty string.
                return FromSeirekiNengetuToGYYMM(d_StartDateTime.ToString("yyyy/MM")).Substring(0, 3);
            }
            catch
            {
                return "";
            }
        }

        /// <summary>
        /// GYYMM型の月の末日を求める。
        /// </summary>
        /// <param name="Value">日付を表す文字列(G-YY-MM-DD)</param>
        /// <returns>末日</returns>
        public static string GetLastDay(string Value)
        {
            try
            {
                int iEra;
                int iYear;
                int iMonth;
                DateTime d_StartDateTime;

                // Only the first five characters are read, so GYYMM and GYYMMDD both work.
                iEra = int.Parse(Value.Substring(0, 1));
                iYear = int.Parse(Value.Substring(1, 2));
                iMonth = int.Parse(Value.Substring(3, 2));

                d_StartDateTime = jc.ToDateTime(iYear, iMonth, 1, 0, 0, 0, 0, iEra);

                // The Gregorian month length, padded to two digits. "43102" (2019/02) gives "28"
                // and "42802" (2016/02) gives "29".
                return System.DateTime.DaysInMonth(d_StartDateTime.Year, d_StartDateTime.Month).ToString().PadLeft(2, '0');
            }
            catch
            {
                return "";
            }
        }

        /// <summary>
        /// GYYMMDD型の変数から診療年月を返す。
        /// </summary>
        /// <param name="Value">日付を表す文字列(GYYMMDD)</param>
        /// <returns>診療年月を表す文字列(GYYMM)</returns>
        public static string GetSinryo(string Value)
        {
            try
            {
                // Returns the previous month as a five-character GYYMM, and any day in the input
                // is dropped. "4310115" (2019/01) gives "43012".
                return AddMonth(Value, -1);
            }
            catch
            {
                return "";
            }
        }

        /// <summary>
        /// GYYMMDD型の変数に指定した月を加算して返却する。
        /// </summary>
        /// <param name="Value">日付を表す文字列(GYYMMDD)</param>
        /// <returns>加算した日付を表す文字列(GYYMMDD)</returns>
        public static string AddMonth(string Value, int Month)
        {
            try
            {
                int iEra;
                int iYear;
                int iMonth;
                DateTime d_StartDateTime;

                iEra = int.Parse(Value.Substring(0, 1));
                iYear = int.Parse(Value.Substring(1, 2));
                iMonth = int.Parse(Value.Substring(3, 2));

                // Fixing the day at 1 means AddMonths never has to clamp a month-end day. The
                // result can fall in a different era, and the era is worked out again below.
                d_StartDateTime = jc.ToDateTime(iYear, iMonth, 1, 0, 0, 0, 0, iEra);
                d_StartDateTime = d_StartDateTime.AddMonths(Month);

                // Always five characters: era digit, two-digit era year and two-digit month.
                // "43012" plus 1 gives "43101". A shift outside DateTime's range throws and
                // returns an empty string.
                return string.Format("{0}{1:00}{2:00}", jc.GetEra(d_StartDateTime), jc.GetYear(d_StartDateTime), jc.GetMonth(d_StartDateTime));
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// GYYMM型の変数を印刷用の和暦年月表記に変更して表示を行います。
        /// </summary>
        /// <param name="Value">和暦年月を表す文字列</param>
        /// <returns>
        /// 和暦年月日に変換して表示する。
        /// </returns>
        public static string GetPrintWarekiNengetu(string Value)
        {
            try
            {
                // Delegates with zero_fill false, so print output has no leading zeros.
                return GetPrintWarekiNengetu(Value, false);
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// GYYMM型の変数を印刷用の和暦年月表記に変更して表示を行います。
        /// </summary>
        /// <param name="Value">和暦年月を表す文字列</param>
        /// <returns>
        /// 和暦年月日に変換して表示する。
        /// </returns>
        public static string GetPrintWarekiNengetu(string Value, bool zero_fill)
        {
            try
            {
                System.Globalization.CultureInfo culture = new System.Globalization.CultureInfo("ja-JP", true);
                culture.DateTimeFormat.Calendar = new System.Globalization.JapaneseCalendar();

                int iEra;
                int iYear;
                int iMonth;
                DateTime d_StartDateTime;

                // The fields are read by fixed position as in the other GYYMM parsers. The first
                // five characters are required and the rest are ignored.
                iEra = int.Parse(Value.Substring(0, 1));
                iYear = int.Parse(Value.Substring(1, 2));
                iMonth = int.Parse(Value.Substring(3, 2));

                d_StartDateTime = jc.ToDateTime(iYear, iMonth, 1, 0, 0, 0, 0, iEra);

                if (zero_fill)
                {
                    // Print layouts separate each part with spaces. "43004" gives "平成 30 年 04 月",
                    // or "平成 30 年 4 月" without zero_fill.
                    return d_StartDateTime.ToString("g yy 年 MM 月", culture);
                }
                else
                {
                    return d_StartDateTime.ToString("g y 年 M 月", culture);
                }
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// GYYMMDD型の変数を印刷用の和暦年月表記に変更して表示を行います。
        /// </summary>
        /// <param name="Value">和暦年月を表す文字列</param>
        /// <returns>
        /// 和暦年月日に変換して表示する。
        /// </returns>
        public static string GetPrintWarekiNengappi(string Value)
        {
            try
            {
                // Delegates with zero_fill false.
                return GetPrintWarekiNengappi(Value, false);
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// GYYMMDD型の変数を印刷用の和暦年月表記に変更して表示を行います。
        /// </summary>
        /// <param name="Value">和暦年月を表す文字列</param>
        /// <returns>
        /// 和暦年月日に変換して表示する。
        /// </returns>
        public static string GetPrintWarekiNengappi(string Value, bool zero_fill)
        {
            try
            {
                System.Globalization.CultureInfo culture = new System.Globalization.CultureInfo("ja-JP", true);
                culture.DateTimeFormat.Calendar = new System.Globalization.JapaneseCalendar();

                int iEra;
                int iYear;
                int iMonth;
                int iDay;
                DateTime d_StartDateTime;

                iEra = int.Parse(Value.Substring(0, 1));
                iYear = int.Parse(Value.Substring(1, 2));
                iMonth = int.Parse(Value.Substring(3, 2));
                // The day comes from characters 5–6, so Value must have at least seven characters.
                iDay = int.Parse(Value.Substring(5, 2));

                d_StartDateTime = jc.ToDateTime(iYear, iMonth, iDay, 0, 0, 0, 0, iEra);

                if (zero_fill)
                {
                    // Example: "4300405" gives "平成 30 年 04 月 05 日", or "平成 30 年 4 月 5 日" without
                    // zero_fill.
                    return d_StartDateTime.ToString("g yy 年 MM 月 dd 日", culture);
                }
                else
                {
                    return d_StartDateTime.ToString("g y 年 M 月 d 日", culture);
                }
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// GYYMM型の変数を印刷用の分表記に変更して表示を行います。
        /// </summary>
        /// <param name="Value">和暦年月を表す文字列</param>
        /// <returns>
        /// 和暦年月日に変換して表示する。
        /// </returns>
        public static string GetPrintBun(string Value)
        {
            try
            {
                // Delegates with zero_fill false.
                return GetPrintBun(Value, false);
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// GYYMM型の変数を印刷用の分表記に変更して表示を行います。
        /// </summary>
        /// <param name="Value">和暦年月を表す文字列</param>
        /// <returns>
        /// 和暦年月日に変換して表示する。
        /// </returns>
        public static string GetPrintBun(string Value, bool zero_fill)
        {
            try
            {
                // The suffix is added even when the inner call returns an empty string, so bad
                // input gives "分" on its own rather than an empty string.
                return LanviBex.GetPrintWarekiNengetu(Value, zero_fill) + "分";
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// GYYMM型の変数を印刷用の診療年月に変更して表示を行います。
        /// </summary>
        /// <param name="Value">診療年月を表す文字列（和暦年月を入力する）</param>
        /// <returns>
        /// 和暦年月日に変換して表示する。
        /// </returns>
        public static string GetPrintSinryo(string Value)
        {
            try
            {
                // Delegates with zero_fill false.
                return GetPrintSinryo(Value, false);
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// GYYMM型の変数を印刷用の診療年月に変更して表示を行います。
        /// </summary>
        /// <param name="Value">診療年月を表す文字列（和暦年月を入力する）</param>
        /// <returns>
        /// 和暦年月日に変換して表示する。
        /// </returns>
        public static string GetPrintSinryo(string Value, bool zero_fill)
        {
            try
            {
                // The month is moved back one before printing: "43005" → "43004" → "平成 30 年 4
                // 月診療分". Bad input leaves an empty month, and only "診療分" remains.
                Value = GetSinryo(Value);
                return GetPrintWarekiNengetu(Value, zero_fill) + "診療分";
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// GYYMM型の変数を印刷用の請求年月に変更して表示を行います。
        /// </summary>
        /// <param name="Value">請求年月を表す文字列（和暦年月を入力する）</param>
        /// <returns>
        /// 和暦年月日に変換して表示する。
        /// </returns>
        public static string GetPrintSeikyu(string Value)
        {
            try
            {
                // Delegates with zero_fill false.
                return GetPrintSeikyu(Value, false);
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// GYYMM型の変数を印刷用の請求年月に変更して表示を行います。
        /// </summary>
        /// <param name="Value">請求年月を表す文字列（和暦年月を入力する）</param>
        /// <returns>
        /// 和暦年月日に変換して表示する。
        /// </returns>
        public static string GetPrintSeikyu(string Value, bool zero_fill)
        {
            try
            {
                // No month shift here, unlike GetPrintSinryo: "43005" gives "平成 30 年 5 月請求分". Bad
                // input gives "請求分" on its own.
                return GetPrintWarekiNengetu(Value, zero_fill) + "請求分";
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// GYYMM型の変数を印刷用の処理年月に変更して表示を行います。
        /// </summary>
        /// <param name="Value">処理年月を表す文字列（和暦年月を入力する）</param>
        /// <returns>
        /// 和暦年月日に変換して表示する。
        /// </returns>
        public static string GetPrintSyori(string Value)
        {
            try
            {
                // Delegates with zero_fill false.
                return GetPrintSyori(Value, false);
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// GYYMM型の変数を印刷用の処理年月に変更して表示を行います。
        /// </summary>
        /// <param name="Value">処理年月を表す文字列（和暦年月を入力する）</param>
        /// <returns>
        /// 和暦年月日に変換して表示する。
        /// </returns>
        public static string GetPrintSyori(string Value, bool zero_fill)
        {
            try
            {
                // No month shift: "43005" gives "平成 30 年 5 月処理分". Bad input gives "処理分" on its
                // own.
                return GetPrintWarekiNengetu(Value, zero_fill) + "処理分";
            }
            catch
            {
                return "";
            }
        }

        /// <summary>
        /// GYYMMDDをWYYMMDD型に変換して表示を行います。
        /// </summary>
        /// <param name="Value">和暦年月日を表す文字列</param>
        /// <returns>
        /// 和暦年月日に変換した値を返却する。
        /// </returns>
        public static string FromWsuToWKigouGYYMMDD(string Value)
        {
            try
            {
                // Holds the era letter. It stays empty for era digits 5 and 6 and for any digit
                // not listed, so the output then starts directly with the year digits.
                string wareki = "";
                // Values shorter than three characters return an empty string without being
                // parsed.
                if (Value.Length >= 3)
                {
                    string iEra;
                    iEra = Value.Substring(0, 1);
                    iEra = iEra.Trim();

                    // The first character is trimmed and parsed, so a leading space becomes
                    // int.Parse("") and throws, and a null throws on Length. Both end in an empty
                    // string.
                    switch (int.Parse(iEra))
                    {
                        case 1:
                            wareki = "M";
                            break;
                        case 2:
                            wareki = "T";
                            break;
                        case 3:
                            wareki = "S";
                            break;
                        case 4:
                            wareki = "H";
                            break;
                        case 5:
                            wareki = "";
                            break;
                        case 6:
                            wareki = "";
                            break;
                        default:
                            break;
                    }

                    string iYear = "", iMonth = "", iDay = "";
                    string strTime;
                    // The length decides how many fields are converted: three characters give the
                    // year, five give year and month, seven give the full date. Each field is
                    // trimmed and padded again to two digits, so " 1" becomes "01".
                    if (Value.Length < 4)
                    {
                        iYear = Value.Substring(1, 2);
                        iYear = iYear.Trim();
                        strTime = string.Format("{0:D2}", int.Parse(iYear));
                        strTime = wareki + strTime;
                    }
                    else if (Value.Length < 6)
                    {
                        iYear = Value.Substring(1, 2);
                        iYear = iYear.Trim();

                        iMonth = Value.Substring(3, 2);
                        iMonth = iMonth.Trim();

                        strTime = string.Format("{0:D2}", int.Parse(iYear));
                        strTime = wareki + strTime;
                        strTime = strTime + string.Format("{0:D2}", int.Parse(iMonth));
                    }
                    else
                    {
                        iYear = Value.Substring(1, 2);
                        iYear = iYear.Trim();

                        iMonth = Value.Substring(3, 2);
                        iMonth = iMonth.Trim();

                        iDay = Value.Substring(5, 2);
                        iDay = iDay.Trim();

                        // Example: "4300405" gives "H300405", "43004" gives "H3004" and "430"
                        // gives "H30".
                        strTime = string.Format("{0:D2}", int.Parse(iYear));
                        strTime = wareki + strTime;
                        strTime = strTime + string.Format("{0:D2}", int.Parse(iMonth));
                        strTime = strTime + string.Format("{0:D2}", int.Parse(iDay));

                    }

                    return strTime;
                }
                else
                {
                    return "";
                }
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// WYYMMDDをGYYMMDD型に変換して表示を行います。
        /// </summary>
        /// <param name="Value">和暦年月日を表す文字列</param>
        /// <returns>
        /// 和暦年月日に変換した値を返却する。
        /// </returns>
        public static string FromWKigouToWsuGYYMMDD(string Value)
        {
            try
            {
                // Stays 0 for any first character other than M, T, S or H, and that 0 becomes the
                // leading digit of the result.
                int wareki = 0;
                if (Value.Length >= 3)
                {
                    string iEra;
                    iEra = Value.Substring(0, 1);
                    iEra = iEra.Trim();

                    switch (iEra)
                    {
                        case "M":
                            wareki = 1;
                            break;
                        case "T":
                            wareki = 2;
                            break;
                        case "S":
                            wareki = 3;
                            break;
                        case "H":
                            wareki = 4;
                            break;
                        default:
                            break;
                    }

                    string iYear = "", iMonth = "", iDay = "";
                    string strTime;
                    if (Value.Length < 4)
                    {
                        iYear = Value.Substring(1, 2);
                        iYear = iYear.Trim();
                        strTime = string.Format("{0:D2}", int.Parse(iYear));
                        // Adding an int to a string concatenates them, so era 4 and "30" make
                        // "430".
                        strTime = wareki + strTime;
                    }
                    else if (Value.Length < 6)
                    {
                        iYear = Value.Substring(1, 2);
                        iYear = iYear.Trim();

                        iMonth = Value.Substring(3, 2);
                        iMonth = iMonth.Trim();

                        strTime = string.Format("{0:D2}", int.Parse(iYear));
                        strTime = wareki + strTime;
                        strTime = strTime + string.Format("{0:D2}", int.Parse(iMonth));
                    }
                    else
                    {
                        iYear = Value.Substring(1, 2);
                        iYear = iYear.Trim();

                        iMonth = Value.Substring(3, 2);
                        iMonth = iMonth.Trim();

                        iDay = Value.Substring(5, 2);
                        iDay = iDay.Trim();

                        strTime = string.Format("{0:D2}", int.Parse(iYear));
                        // Example: "H300405" gives "4300405". The same length rules as
                        // FromWsuToWKigouGYYMMDD decide how many fields are converted.
                        strTime = wareki + strTime;
                        strTime = strTime + string.Format("{0:D2}", int.Parse(iMonth));
                        strTime = strTime + string.Format("{0:D2}", int.Parse(iDay));

                    }

                    return strTime;
                }
                else
                {
                    return "";
                }
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// 漢字から和暦の記号に変換して表示を行います。
        /// </summary>
        /// <param name="Value">和暦年月日を表す文字列</param>
        /// <returns>
        /// 和暦記号に変換して表示する。
        /// </returns>
        public static string FromWANengoToWAKigou(string Value)
        {
            try
            {
                string strRet = "";
                // Accepts either the one-character or the two-character era name and returns the
                // era digit as a string. Any other value, null included, falls to default and
                // returns an empty string.
                switch (Value)
                {
                    case "明":
                        strRet = "1";
                        break;
                    case "大":
                        strRet = "2";
                        break;
                    case "昭":
                        strRet = "3";
                        break;
                    case "平":
                        strRet = "4";
                        break;
                    case "明治":
                        strRet = "1";
                        break;
                    case "大正":
                        strRet = "2";
                        break;
                    case "昭和":
                        strRet = "3";
                        break;
                    case "平成":
                        strRet = "4";
                        break;
                    default:
                        break;
                }
                return strRet;
            }
            catch
            {
                return "";
            }
        }
        
        /// <summary>
        /// 入力した年が存在するかチェックする。
        /// </summary>
        /// <param name="Value">年月日を表す文字列</param>
        /// <returns>
        /// True：存在する/False:存在しない
        /// </returns>
        public static bool isValidDateY(string Value)
        {
            try
            {
                // Value is a three-character GYY, and "0101" pads it to the seven characters the
                // day converter needs. "430" becomes "4300101", and 2018 is then checked against
                // the year table row for Heisei (1989–2019).
                return isValidDate(Value + "0101", DATECHECK_Y);
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// 入力した年月が存在するかチェックする。
        /// </summary>
        /// <param name="Value">年月日を表す文字列</param>
        /// <returns>
        /// True：存在する/False:存在しない
        /// </returns>
        public static bool isValidDateYM(string Value)
        {
            try
            {
                // Value is a five-character GYYMM, and "01" makes it a full GYYMMDD that is
                // checked at month precision.
                return isValidDate(Value + "01", DATECHECK_YM);
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// 入力した年月日が存在するかチェックする。
        /// </summary>
        /// <param name="Value">年月日を表す文字列</param>
        /// <returns>
        /// True：存在する/False:存在しない
        /// </returns>
        public static bool isValidDateYMD(string Value)
        {
            try
            {
                // Value must already be a seven-character GYYMMDD, and it is checked against the
                // day-precision table.
                return isValidDate(Value, DATECHECK_YMD);
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// 入力した元号年が閏年か否かチェックする。
        /// </summary>
        /// <param name="Value">年月日を表す文字列</param>
        /// <returns>
        /// True：閏年/false：閏年ではない
        /// </returns>
        public static bool IsLeapYear(string Value)
        {
            try
            {
                int iEra = 0;
                int iYear = 0;
                DateTime d_TmpDate;

                iEra = int.Parse(Value.Substring(0, 1));
                iYear = int.Parse(Value.Substring(1, 2));

                // The era year is mapped to the Gregorian year of its 1 January, and that year is
                // tested. "428" (2016) gives true and "430" (2018) gives false.
                d_TmpDate = jc.ToDateTime(iYear, 1, 1, 0, 0, 0, 0, iEra);
                return DateTime.IsLeapYear(d_TmpDate.Year);
            }
            catch
            {
                return false;
            }
        }
        #endregion

        #region 内部変数
        /// <summary>
        /// Western date range for each era, in YYYYMMDD, indexed by the era digit. Row 0 is a
        /// placeholder so the era number can be used directly as the index. Both ends are compared
        /// inclusively, so a boundary day is accepted for both neighbouring eras where it really was shared
        /// (1912-07-30, 1926-12-25); Heisei ran from 1989-01-08 to 2019-04-30. An era digit
        /// beyond the last row throws IndexOutOfRange, which isValidDate turns into false.
        /// </summary>
        private static string[,] LSTYMD = { { "0", "0" },
                                      { "0", "19120730" },
                                      { "19120730", "19261225" },
                                      { "19261225", "19890107" },
                                      { "19890108", "20190430" },
                                      { "20190501", "99999999"} };

        /// <summary>
        /// Month-precision version of LSTYMD. Values are compared as six-digit integers YYYYMM, and
        /// the month in which an era changed appears in both neighbouring rows, so either era is
        /// accepted for it.
        /// </summary>
        private static string[,] LSTYM = { { "0", "0" },
                                      { "0", "191207" },
                                      { "191207", "192612" },
                                      { "192612", "198901" },
                                      { "198901", "201904" },
                                      { "201905", "999999"} };

        /// <summary>
        /// Year-precision version. A changeover year such as 1989 is inside both the Showa and the
        /// Heisei rows, so isValidDateY accepts it for either era.
        /// </summary>
        private static string[,] LSTY = { { "0", "0" },
                                      { "0", "1912" },
                                      { "1912", "1926" },
                                      { "1926", "1989" },
                                      { "1989", "2019" },
                                      { "2019", "9999"} };

        /// <summary>
        /// Shared calendar used by the parsing methods to turn era fields into a DateTime, and by
        /// AddMonth to read the era, year and month back. The code only reads it and never changes
        /// it.
        /// </summary>
        private static System.Globalization.JapaneseCalendar jc = new System.Globalization.JapaneseCalendar();
        #endregion

        #region 内部メソッド
        /// <summary>
        /// Checks a GYYMMDD value by converting it to a Western date, confirming that the date
        /// exists, and then, according to chk, testing that it lies within the stated era's span at
        /// day, month or year precision. Any failure along the way returns false.
        /// </summary>
        private static bool isValidDate(string Value, int chk)
        {
            string StrDate = String.Empty;

            try
            {
                // An empty string means the conversion failed: wrong length, a non-digit, or a
                // date the calendar rejects.
                StrDate = FromGYYMMDDToYYYYMMDD(Value);

                if (StrDate == "")
                {
                    return false;
                }

                // "20180405" becomes "2018/04/05" and is parsed under the current culture.
                DateTime WDate = DateTime.Parse(string.Format("{0:0000/00/00}", Int64.Parse(StrDate)));

                // Length of the parsed month, used below to bound the day.
                int DayInMonth = DateTime.DaysInMonth(WDate.Year, WDate.Month);

                //範囲チェック
                if (((DateTime.MinValue.Year <= WDate.Year) && (WDate.Year <= DateTime.MaxValue.Year)) == false)
                {
                    return false;
                }
                if (((DateTime.MinValue.Month <= WDate.Month) && (WDate.Month <= DateTime.MaxValue.Month)) == false)
                {
                    return false;
                }
                if (DateTime.MinValue.Day > WDate.Day || WDate.Day > DayInMonth)
                {
                    return false;
                }

                // The era digit is the row index into the range tables, and row 0 only fills the
                // index. A digit past the last row throws, and the catch returns false.
                int iEra = int.Parse(Value.Substring(0, 1));
                String Date = "";

                switch (chk)
                {
                    case DATECHECK_YMD:
                        Date = StrDate;
                        // Both ends are inclusive integer comparisons. "20180405" lies within row
                        // 4 (19890108–20190430), so the check passes.
                        if (int.Parse(LSTYMD[iEra, 0]) > int.Parse(Date) || int.Parse(LSTYMD[iEra, 1]) < int.Parse(Date))
                        {
                            return false;
                        }
                        break;
                    case DATECHECK_YM:
                        // Only the YYYYMM part is compared, so "201804" is tested against the
                        // month table row for the era digit.
                        Date = StrDate.Substring(0, 6);
                        if (int.Parse(LSTYM[iEra, 0]) > int.Parse(Date) || int.Parse(LSTYM[iEra, 1]) < int.Parse(Date))
                        {
                            return false;
                        }
                        break;
                    case DATECHECK_Y:
                        // Only the four-digit year is compared, which is why changeover years pass
                        // for both neighbouring eras.
                        Date = StrDate.Substring(0, 4);
                        if (int.Parse(LSTY[iEra, 0]) > int.Parse(Date) || int.Parse(LSTY[iEra, 1]) < int.Parse(Date))
                        {
                            return false;
                        }
                        break;
                    // With no era check chosen, any date that survived the conversion and the
                    // range checks is valid.
                    case DATECHECK_NONE:
                    default:
                        break;
                }

                return true;
            }
            catch
            {
                return false;
            }
        }
        #endregion
    }
}
