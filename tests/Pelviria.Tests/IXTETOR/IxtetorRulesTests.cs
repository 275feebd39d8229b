/*
 * Each test builds its input inline and calls the library's static helpers (Maths, Tasks,
 * Exceptions, Helpers) or a new StringCompressor directly, so the tests share no state and can run
 * in any order. Schedules are given as brace-wrapped lists such as {2,4}, in which weekday 2 is
 * Monday and 4 is Wednesday. The value Last picks the final matching weekday, or the final day, of
 * the month. The server errors are built by hand from DataServiceClientException and WebException,
 * so translation is checked without any call over the network.
 */
using System;
using System.Data.Services.Client;
using System.Net;
using IXTETOR;
using IXTETOR.classes.Compression;
using IXTETOR.db;
using Xunit;

namespace Pelviria.Tests.IXTETOR
{
    /// <summary>
    /// The data library's own rules that need no server: pricing maths, the scheduled-task dates,
    /// the compressed strings sent to the server and how server errors reach the client.
    /// </summary>
    public class IxtetorRulesTests
    {
        [Fact]
        public void PricesRoundTaxPerUnitAndConvertMarginAndMarkup()
        {
            // 9.99 at 20% is 11.988 inc tax, rounded 11.99, so 2.00 tax a unit, 6.00 for three.
            Assert.Equal(6.00M, Maths.RoundedTaxAmount(9.99M, 20, 3));
            // The expected 100 equals 60 / (1 - 0.40). With 100 percent that divisor would be
            // zero, and the test expects 0 instead.
            Assert.Equal(100.0, Maths.ExTaxPrice(60.0, 40.0), 6);
            Assert.Equal(0.0, Maths.ExTaxPrice(60.0, 100.0));
            // Markup and margin convert into each other: a 20% margin is a 25% markup (20/80), and
            // a 25% markup is a 20% margin (25/125). Both results are rounded to 6 places before
            // comparing.
            Assert.Equal(25.0M, Math.Round(Maths.Markup(20M), 6));
            Assert.Equal(20.0M, Math.Round(Maths.Margin(25.0), 6));
            // 2.345 rounds up to 2.35, so halves are rounded away from zero. Rounding to even
            // would give 2.34.
            Assert.Equal(2.35M, Maths.Round(2.345M));
        }

        [Fact]
        public void CompressedStringComesBackWhole()
        {
            var compressor = new StringCompressor();
            // Non-ASCII characters, a CRLF and a 5000-character run check that both the characters
            // and the length survive the round trip.
            string text = "Order 1001 – £12.50 × 3\r\n" + new string('x', 5000);
            Assert.Equal(text, compressor.DecompressString(compressor.CompressString(text)));
        }

        [Fact]
        public void WeeklyTaskRunsOnTheNextListedWeekday()
        {
            // Ran Monday 1 January 2024; runs Mondays (2) and Wednesdays (4) every week.
            var task = new PelviriaTask { TaskScheduleTypeId = (int)Tasks.TaskScheduleTypeLookup.Weekly, DateStart = new DateTime(2023, 12, 1), DateNext = new DateTime(2024, 1, 1), Interval = 1 };
            var week = new TaskScheduleWeek { WeekDay = "{2,4}" };
            // Interval 1 means every week, so from Monday 1 January the next listed weekday is
            // Wednesday 3 January.
            Assert.Equal(new DateTime(2024, 1, 3), Tasks.NextExecuteDate(task, null, week, null));
        }

        [Fact]
        public void FortnightlyTaskRunsOnTheOtherWeekdaysOfItsWeekAndSkipsTheNextWeek()
        {
            // Ran Monday 1 January 2024; runs Mondays (2) and Wednesdays (4) every second week.
            var task = new PelviriaTask { TaskScheduleTypeId = (int)Tasks.TaskScheduleTypeLookup.Weekly, DateStart = new DateTime(2023, 12, 1), DateNext = new DateTime(2024, 1, 1), Interval = 2 };
            var week = new TaskScheduleWeek { WeekDay = "{2,4}" };
            // Within the week that is running, the other listed day still applies, so Wednesday 3
            // January comes next, as in the weekly case.
            Assert.Equal(new DateTime(2024, 1, 3), Tasks.NextExecuteDate(task, null, week, null));
            task.DateNext = new DateTime(2024, 1, 3);
            // Once Wednesday has run, the week of 8 January is skipped and the next date is Monday
            // 15 January, two weeks after the 1st.
            Assert.Equal(new DateTime(2024, 1, 15), Tasks.NextExecuteDate(task, null, week, null));
        }

        [Fact]
        public void MonthlyTaskOnTheLastMondayFindsItInEveryMonth()
        {
            // All twelve months are listed, so every month can hold a run.
            var months = new TaskScheduleMonth { Month = "{1,2,3,4,5,6,7,8,9,10,11,12}" };
            var lastMonday = new TaskScheduleWeek { WeekDay = "{2}", WeekMonth = "{Last}" };
            var task = new PelviriaTask { TaskScheduleTypeId = (int)Tasks.TaskScheduleTypeLookup.Monthly, DateStart = new DateTime(2024, 1, 1), DateNext = new DateTime(2024, 1, 29), Interval = 1 };

            // The last Monday of February 2024 is the 26th, of March the 25th.
            Assert.Equal(new DateTime(2024, 2, 26), Tasks.NextExecuteDate(task, null, lastMonday, months));
            task.DateNext = new DateTime(2024, 2, 26);
            Assert.Equal(new DateTime(2024, 3, 25), Tasks.NextExecuteDate(task, null, lastMonday, months));

            // By day of the month: the 15th and the last day.
            var days = new TaskScheduleDay { DayMonth = "{15,Last}" };
            task.DateNext = new DateTime(2024, 2, 15);
            // From 15 February 2024 the next listed day is the last one, the 29th, because 2024 is
            // a leap year.
            Assert.Equal(new DateTime(2024, 2, 29), Tasks.NextExecuteDate(task, days, null, months));
        }

        [Fact]
        public void ServerAndNetworkErrorsBecomeTheExceptionsTheClientCatches()
        {
            // A 404 from the OData client, wrapped in a query exception, counts as data not found.
            var notFound = new DataServiceQueryException("An error occurred while processing this request.",
                new DataServiceClientException("{\"odata.error\":{\"code\":\"\",\"message\":{\"lang\":\"en-US\",\"value\":\"Resource not found for the segment 'Suppliers'.\"}}}", 404));
            Assert.True(Exceptions.IsIXTETORDataNotFoundException(notFound));

            // A 500 whose inner error is a SQL foreign-key conflict on DELETE is translated to the
            // referential-integrity exception, which is how a row that is still in use reaches the
            // client.
            var inUse = new DataServiceRequestException("An error occurred while processing this request.",
                new DataServiceClientException("{\"odata.error\":{\"code\":\"\",\"message\":{\"lang\":\"en-US\",\"value\":\"An error occurred while processing this request.\"},\"innererror\":{\"message\":\"The DELETE statement conflicted with the REFERENCE constraint \\\"FK_Products_Locations\\\".\",\"type\":\"System.Data.SqlClient.SqlException\",\"stacktrace\":\"\"}}}", 500));
            Assert.IsType<Exceptions.IXTETORReferentialIntegrityViolationException>(Exceptions.TranslatedException(inUse));

            // When the inner error type names one of the library's own nested exception classes,
            // translation gives back that class.
            var licence = new DataServiceClientException("{\"odata.error\":{\"code\":\"\",\"message\":{\"lang\":\"en-US\",\"value\":\"Licence in use on another server\"},\"innererror\":{\"message\":\"Licence in use on another server\",\"type\":\"IXTETOR.Exceptions+IXTETORServerLicenceDuplicateException\"}}}", 500);
            Assert.IsType<Exceptions.IXTETORServerLicenceDuplicateException>(Exceptions.TranslatedException(licence));

            // For a type from outside the library, IsIXTETORException still accepts the error.
            // ExceptionType resolves the inner type name, and ExceptionMessage returns the inner
            // message, not the outer "x".
            var ambiguous = new DataServiceClientException("{\"odata.error\":{\"code\":\"\",\"message\":{\"lang\":\"en-US\",\"value\":\"x\"},\"innererror\":{\"message\":\"Ambiguous match found.\",\"type\":\"System.Reflection.AmbiguousMatchException\"}}}", 500);
            Assert.True(Exceptions.IsIXTETORException(ambiguous));
            Assert.Equal(typeof(System.Reflection.AmbiguousMatchException), Exceptions.ExceptionType(ambiguous));
            Assert.Equal("Ambiguous match found.", Exceptions.ExceptionMessage(ambiguous));

            // WebException is mapped by its status: ConnectFailure and Timeout each have their own
            // exception.
            var refused = new WebException("Unable to connect to the remote server", WebExceptionStatus.ConnectFailure);
            Assert.IsType<Exceptions.IXTETORCannotConnectToHostException>(Exceptions.TranslatedException(refused));
            Assert.IsType<Exceptions.IXTETORTimeoutException>(Exceptions.TranslatedException(new WebException("The operation has timed out", WebExceptionStatus.Timeout)));

            // Anything that is not a server error comes back as the same instance, unwrapped.
            var plain = new InvalidOperationException("not a server error");
            Assert.Same(plain, Exceptions.TranslatedException(plain));
            Assert.False(Exceptions.IsIXTETORException(plain));
        }

        [Fact]
        public void OrderLinesCompareUnequalWhenASavedLineDiffers()
        {
            // The order form compares its lines with the copy taken at load; both are saved (unchanged) rows.
            var lines = new Orders.OrderDetailsDataTable();
            var row = lines.NewRow();
            row["OrderDetailsId"] = 1; row["ElementDescription"] = "Widget"; row["Quantity"] = 2;
            lines.Rows.Add(row);
            lines.AcceptChanges();
            // Copy gives a separate table with the same rows, so the later edit to lines leaves
            // original as it was.
            var original = lines.Copy();
            Assert.True(Helpers.Equals(lines, original));

            // Only Quantity changes, from 2 to 3. AcceptChanges again leaves both tables with
            // unchanged rows, so the unequal result comes from the value alone.
            lines.Rows[0]["Quantity"] = 3;
            lines.AcceptChanges();
            Assert.False(Helpers.Equals(lines, original));
        }
    }
}
