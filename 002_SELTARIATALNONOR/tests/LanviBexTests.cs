/*
 * xUnit facts that pin the behaviour of the static LanviBex helpers by passing fixed strings in
 * and comparing the strings that come back. Dates travel as digit strings made of one era digit, a
 * two-digit year, a two-digit month and, for full dates, a two-digit day (the asserts tie 3, 4 and
 * 5 to 昭和, 平成 and 令和), or as western yyyyMM, yyyyMMdd and slash forms. The facts share no state
 * and can run in any order, and only the today-based fact depends on the clock. Bad input is
 * expected to come back as an empty string or false, not as an exception.
 */
using System;
using SELTARIA.TALNONOR;
using Xunit;

namespace SELTARIA.TALNONOR.Tests
{
    /// <summary>
    /// Holds no fields, so each fact stands alone.
    /// </summary>
    public class LanviBexTests
    {
        // 11: 和暦と西暦の変換
        [Fact]
        public void Converts_between_era_and_western_dates()
        {
            // "43104" is era 4, year 31, month 04, which is April 2019 because 平成 year 31 is 1988
            // + 31.
            Assert.Equal("201904", LanviBex.FromGYYMMToYYYYMM("43104"));
            // A full date works the same way: era 5, year 01, month 05, day 01 gives 20190501,
            // since 令和 year 1 is 2019.
            Assert.Equal("20190501", LanviBex.FromGYYMMDDToYYYYMMDD("5010501"));
            Assert.Equal("43104", LanviBex.FromYYYYMMToGYYMM("201904"));
            Assert.Equal("5010501", LanviBex.FromYYYYMMDDToGYYMMDD("20190501"));
            // Slash forms are read as western input: 2020 is 令和 2 (2020 − 2018), so "2020/03"
            // becomes "50203".
            Assert.Equal("50203", LanviBex.FromSeirekiNengetuToGYYMM("2020/03"));
            // 1970 is 昭和 45 (1970 − 1925), so the era digit is 3.
            Assert.Equal("3450612", LanviBex.FromSeirekiNengappiToGYYMMDD("1970/06/12"));
            Assert.Equal("2020/03", LanviBex.FromGYYMMToSeirekiNengetu("50203"));
            Assert.Equal("1970/06/12", LanviBex.FromGYYMMDDToSeirekiNengappi("3450612"));
            Assert.Equal("2020年03月", LanviBex.FromGYYMMToKanjiSeirekiNengetu("50203"));
            Assert.Equal("1970年06月12日", LanviBex.FromGYYMMDDToKanjiSeirekiNengappi("3450612"));
            Assert.Equal("令和2年3月", LanviBex.FromGYYMMToWarekiNengetu("50203"));
            // With the second argument true the year and month are zero-padded ("02", "03");
            // without it they are not ("2", "3").
            Assert.Equal("令和02年03月", LanviBex.FromGYYMMToWarekiNengetu("50203", true));
            Assert.Equal("昭和45年6月12日", LanviBex.FromGYYMMDDToWarekiNengappi("3450612"));
            // The western-input routes pad without being asked: "201904" gives "平成31年04月", and
            // April 2019 still falls under 平成.
            Assert.Equal("平成31年04月", LanviBex.FromYYYYMMToWarekiNengetu("201904"));
            Assert.Equal("令和01年05月01日", LanviBex.FromYYYYMMDDToWarekiNengappi("20190501"));
            // Only the year and month of the DateTime are used; the 15th does not show in the
            // result.
            Assert.Equal("令和02年03月", LanviBex.FromDateTimeToWarekiNengetu(new DateTime(2020, 3, 15)));
            Assert.Equal("昭和45年06月12日", LanviBex.FromDateTimeToWarekiNengappi(new DateTime(1970, 6, 12)));
            // The method returns the current culture's DateTime.ToString() text, not a DateTime,
            // so the expected value is built the same way.
            Assert.Equal(new DateTime(1970, 6, 12).ToString(), LanviBex.FromGYYMMDDToDate("3450612"));
        }

        // 12: 本日の日付
        [Fact]
        public void Gives_today_in_each_form()
        {
            // The clock is read once here, and each Get method is compared against a format of
            // this one value.
            DateTime now = DateTime.Now;
            Assert.Equal(now.ToString("yyyyMM"), LanviBex.GetYYYYMM());
            Assert.Equal(now.ToString("yyyyMMdd"), LanviBex.GetYYYYMMDD());
            Assert.Equal(now.ToString("yyyy/MM"), LanviBex.GetToSeirekiNengetu());
            Assert.Equal(now.ToString("yyyy/MM/dd"), LanviBex.GetSeirekiNengappi());
            Assert.Equal(now.ToString("yyyy年MM月"), LanviBex.GetKanjiSeirekiNengetu());
            Assert.Equal(now.ToString("yyyy年MM月dd日"), LanviBex.GetKanjiSeirekiNengappi());
            // The era forms are checked through the converters already tested above, not against
            // literals, so the asserts hold on any day.
            Assert.Equal(LanviBex.FromYYYYMMToGYYMM(now.ToString("yyyyMM")), LanviBex.GetGYYMM());
            Assert.Equal(LanviBex.FromYYYYMMDDToGYYMMDD(now.ToString("yyyyMMdd")), LanviBex.GetGYYMMDD());
            Assert.Equal(LanviBex.FromDateTimeToWarekiNengetu(now), LanviBex.GetWarekiNengetu());
            Assert.Equal(LanviBex.FromDateTimeToWarekiNengappi(now), LanviBex.GetWarekiNengappi());
        }

        // 13: 日付計算
        [Fact]
        public void Counts_and_shifts_dates()
        {
            // The count is signed, end minus start, and crosses the era change: the last 平成 day to
            // the first 令和 day is 1 day, and the reverse order gives -1.
            Assert.Equal("1", LanviBex.HowManyDays("4310430", "5010501"));
            Assert.Equal("-1", LanviBex.HowManyDays("5010501", "4310430"));
            // From 43103 (March 2019) to 50201 (January 2020) is 10 months.
            Assert.Equal("10", LanviBex.HowManyMonth("43103", "50201"));
            // 31 March to 1 April counts as 1 month, so a change of calendar month counts even
            // when only one day has passed.
            Assert.Equal("1", LanviBex.HowManyMonthDATE("4310331", "4310401"));
            // Adding a month rolls the year: 令和 2 December + 1 gives 令和 3 January, "50301".
            Assert.Equal("50301", LanviBex.AddMonth("50212", 1));
            // Going back from 平成 1 February lands in 昭和 64 January, so the result takes the era
            // that owns that month.
            Assert.Equal("36401", LanviBex.AddMonth("40102", -1));
            // GetSinryo gives the month before: 43105 becomes 43104.
            Assert.Equal("43104", LanviBex.GetSinryo("43105"));
            // 令和 2 is 2020, a leap year, so February has 29 days; 令和 3 (2021) has 28.
            Assert.Equal("29", LanviBex.GetLastDay("50202"));
            Assert.Equal("28", LanviBex.GetLastDay("50302"));
            // 請求年月の前月が診療月。4月請求は3月診療なので前年度
            Assert.Equal("平成 31 年度", LanviBex.GetWarekiNend("50204"));
            // Billing in May points to April, which opens 令和 2's year.
            Assert.Equal("令和 2 年度", LanviBex.GetWarekiNend("50205"));
            // The same year as an era digit plus a two-digit year: 平成 31 gives "431".
            Assert.Equal("431", LanviBex.GetGYYNend("50204"));
            // 年度の元号は4月1日のもの
            Assert.Equal("平成 1 年度", LanviBex.GetWarekiNend("40202"));
            // Billing in February 1990 points to January 1990, whose year began in April 1989,
            // already 平成 1, so "401".
            Assert.Equal("401", LanviBex.GetGYYNend("40202"));
            // 50107 points to June 2019, in the year that began in April 2019 under 平成, so 平成 31
            // although the month itself is 令和.
            Assert.Equal("平成 31 年度", LanviBex.GetWarekiNend("50107"));
            // 50803 points to February 2026, in the year that began in April 2025, 令和 7.
            Assert.Equal("令和 7 年度", LanviBex.GetWarekiNend("50803"));
        }

        // 14: 印刷用の表記
        [Fact]
        public void Formats_for_printing()
        {
            // Print forms put a space on each side of every number.
            Assert.Equal("令和 2 年 3 月", LanviBex.GetPrintWarekiNengetu("50203"));
            Assert.Equal("令和 02 年 03 月", LanviBex.GetPrintWarekiNengetu("50203", true));
            Assert.Equal("昭和 45 年 6 月 12 日", LanviBex.GetPrintWarekiNengappi("3450612"));
            Assert.Equal("昭和 45 年 06 月 12 日", LanviBex.GetPrintWarekiNengappi("3450612", true));
            Assert.Equal("令和 2 年 3 月分", LanviBex.GetPrintBun("50203"));
            // The suffix decides the month: 診療分 shows the month before (2月 for billing month 3),
            // while 請求分 and 処理分 keep it.
            Assert.Equal("令和 2 年 2 月診療分", LanviBex.GetPrintSinryo("50203"));
            Assert.Equal("令和 2 年 3 月請求分", LanviBex.GetPrintSeikyu("50203"));
            Assert.Equal("令和 02 年 03 月処理分", LanviBex.GetPrintSyori("50203", true));
            // Input that cannot be read still yields the bare suffix "分", not an empty string.
            Assert.Equal("分", LanviBex.GetPrintBun("x"));
        }

        // 15: 元号の記号・名称と数字
        [Fact]
        public void Maps_era_letters_and_names()
        {
            // The era digit becomes a letter: 3 gives S and 4 gives H.
            Assert.Equal("S450612", LanviBex.FromWsuToWKigouGYYMMDD("3450612"));
            Assert.Equal("H3104", LanviBex.FromWsuToWKigouGYYMMDD("43104"));
            // 令和 has no letter here, so its era digit is simply dropped: "50203" gives "0203".
            Assert.Equal("0203", LanviBex.FromWsuToWKigouGYYMMDD("50203"));
            Assert.Equal("3450612", LanviBex.FromWKigouToWsuGYYMMDD("S450612"));
            // Letters work the other way too: M gives 1.
            Assert.Equal("131", LanviBex.FromWKigouToWsuGYYMMDD("M31"));
            // A lower-case letter is not recognised and turns into "0".
            Assert.Equal("0450612", LanviBex.FromWKigouToWsuGYYMMDD("s450612"));
            Assert.Equal("3", LanviBex.FromWANengoToWAKigou("昭和"));
            // A single character of the era name is enough: "平" gives 4.
            Assert.Equal("4", LanviBex.FromWANengoToWAKigou("平"));
            // 令和 has no mapping in this direction and gives an empty string.
            Assert.Equal("", LanviBex.FromWANengoToWAKigou("令和"));
            // Input too short to hold a year and month gives an empty string.
            Assert.Equal("", LanviBex.FromWsuToWKigouGYYMMDD("34"));
        }

        // 16: 年・年月・日付の妥当性と閏年
        [Fact]
        public void Checks_validity_and_leap_years()
        {
            Assert.True(LanviBex.isValidDateY("431"));
            Assert.True(LanviBex.isValidDateYM("43104"));
            // 令和 2 (2020) has 29 February; 令和 3 (2021) does not.
            Assert.True(LanviBex.isValidDateYMD("5020229"));
            Assert.False(LanviBex.isValidDateYMD("5030229"));
            // Month 13 is rejected.
            Assert.False(LanviBex.isValidDateYM("41313"));
            Assert.True(LanviBex.IsLeapYear("502"));
            Assert.False(LanviBex.IsLeapYear("503"));
            // 改元初年は1月1日が無いので閏年判定できない
            Assert.False(LanviBex.IsLeapYear("501"));
        }

        [Fact]
        public void Era_boundaries_are_kept()
        {
            Assert.True(LanviBex.isValidDateYMD("4310430"));
            Assert.True(LanviBex.isValidDateYMD("5010501"));
            // 30 April in 令和 1 is before the era began, so it is invalid.
            Assert.False(LanviBex.isValidDateYMD("5010430"));
            Assert.False(LanviBex.isValidDateYMD("4310601"));
            // As a year-month, 平成 31 runs only through April; May and June already belong to 令和.
            Assert.False(LanviBex.isValidDateYM("43106"));
            Assert.False(LanviBex.isValidDateYM("43105"));
            Assert.True(LanviBex.isValidDateYM("43104"));
            // 平成 1 starts on the 8th: the 7th is invalid and the 8th is valid.
            Assert.False(LanviBex.isValidDateYMD("4010107"));
            Assert.True(LanviBex.isValidDateYMD("4010108"));
            Assert.False(LanviBex.isValidDateYMD("4310501"));
            // 30 April 2019 converts to 平成 31, the last day of that era.
            Assert.Equal("4310430", LanviBex.FromYYYYMMDDToGYYMMDD("20190430"));
            // Only the year and month are compared: 昭和 63 December + 1 gives year 64 month 01, the
            // same era rule as stepping back from 平成 1 February.
            Assert.Equal("6401", LanviBex.AddMonth("36312", 1).Substring(1));
        }

        [Fact]
        public void Bad_input_gives_empty_or_false()
        {
            // A four-digit string is too short for year and month and gives "".
            Assert.Equal("", LanviBex.FromGYYMMToYYYYMM("4310"));
            Assert.Equal("", LanviBex.FromGYYMMDDToYYYYMMDD(null));
            // A dash and a one-digit month are not accepted.
            Assert.Equal("", LanviBex.FromYYYYMMToGYYMM("2019-4"));
            // 30 February does not exist, so the conversion gives "".
            Assert.Equal("", LanviBex.FromYYYYMMDDToGYYMMDD("20190230"));
            Assert.Equal("", LanviBex.FromSeirekiNengetuToGYYMM(null));
            Assert.Equal("", LanviBex.FromYYYYMMToWarekiNengetu("20194"));
            Assert.Equal("", LanviBex.FromGYYMMToWarekiNengetu("4abcd"));
            // One malformed argument is enough to make the whole count "".
            Assert.Equal("", LanviBex.HowManyDays("4310430", "50105"));
            Assert.Equal("", LanviBex.HowManyMonth("x", "50201"));
            Assert.Equal("", LanviBex.GetLastDay("41313"));
            Assert.Equal("", LanviBex.AddMonth("", 1));
            Assert.Equal("", LanviBex.GetWarekiNend("9"));
            // A year-month string is not a full date.
            Assert.False(LanviBex.isValidDateYMD("43104"));
            // Era digit 6 is not known.
            Assert.False(LanviBex.isValidDateYMD("6010101"));
            Assert.False(LanviBex.isValidDateY("x"));
            Assert.False(LanviBex.IsLeapYear(""));
        }
    }
}
