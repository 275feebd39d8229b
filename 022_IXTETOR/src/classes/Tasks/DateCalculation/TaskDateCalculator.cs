/*
 * Works out the next run date of a scheduled task from its schedule type, DateStart, DateNext and
 * Interval, together with day, week and month schedule records. NextExecuteDate picks a method by
 * TaskScheduleTypeId. Daily and yearly add Interval days or years, while weekly and monthly step
 * forward one day at a time until a match predicate accepts a date. The current date is DateNext
 * when set and DateStart otherwise. A task with no DateNext counts as new and may run on its start
 * date, whereas for an existing task each match predicate rejects the current date so the stepping
 * moves forward.
 */
using IXTETOR.db;
using System;
using System.Collections.Generic;
using System.Linq;
using static IXTETOR.Tasks;

namespace IXTETOR.classes.Tasks.DateCalculation
{
    class TaskDateCalculator
    {
        private PelviriaTask Task { get; }
        /// <summary>
        /// Which schedule records are needed depends on the type. Weekly reads ScheduleWeek, and
        /// monthly reads ScheduleMonth plus ScheduleDay when ScheduleWeek is null, or ScheduleWeek
        /// otherwise.
        /// </summary>
        private TaskScheduleDay ScheduleDay { get; }
        private TaskScheduleWeek ScheduleWeek { get; }
        private TaskScheduleMonth ScheduleMonth { get; }

        public TaskDateCalculator(PelviriaTask task, TaskScheduleDay scheduleDay, TaskScheduleWeek scheduleWeek, TaskScheduleMonth scheduleMonth)
        {
            this.Task = task;
            ScheduleDay = scheduleDay;
            ScheduleWeek = scheduleWeek;
            ScheduleMonth = scheduleMonth;
        }

        public DateTime NextExecuteDate()
        {
            switch ((TaskScheduleTypeLookup)Task.TaskScheduleTypeId)
            {
                case TaskScheduleTypeLookup.Daily:
                    return GetNextExecuteDateDaily();

                case TaskScheduleTypeLookup.Weekly:
                    return GetNextExecuteDateWeekly();

                case TaskScheduleTypeLookup.Monthly:
                    return GetNextExecuteDateMonthly();

                case TaskScheduleTypeLookup.Yearly:
                    return GetNextExecuteDateYearly();

                // An unrecognised schedule type yields DateTime.MaxValue, a date that no real next
                // date exceeds.
                default: return DateTime.MaxValue;
            }
        }

        public int NUMBER_OF_DAYS_IN_A_WEEK { get; } = 7;

        private DateTime CurrentTaskExecutionDate { get { return Task.DateNext ?? Task.DateStart; } }

        private bool IsNewTask { get { return !Task.DateNext.HasValue; } }

        public DateTime GetNextExecuteDateDaily()
        {
            // A new task runs first on DateStart. Afterwards Interval is added, and a null
            // Interval adds 0. Example: DateNext on day 10 with Interval 3 gives day 13.
            if (Task.DateNext == null)
                return Task.DateStart;
            else
                return CurrentTaskExecutionDate.AddDays(Task.Interval.GetValueOrDefault());
        }

        public DateTime GetNextExecuteDateWeekly()
        {
            DateTime date = CurrentTaskExecutionDate;

            // There is no step limit; the loop ends only when WeeklyScheduleMatch accepts a date.
            while (!WeeklyScheduleMatch(date))
                date = date.AddDays(1);

            return date;
        }

        public DateTime GetNextExecuteDateMonthly()
        {
            if (ScheduleWeek == null)
                return GetNextExecuteDateMonthlyByDayOfTheMonth();
            else
                return GetNextExecuteDateMonthlyByDayOfTheWeek();
        }

        private DateTime GetNextExecuteDateMonthlyByDayOfTheWeek()
        {
            DateTime date = CurrentTaskExecutionDate;

            while (!MonthlyByDayOfWeekScheduleMatch(date))
                date = date.AddDays(1);

            return date;
        }

        private DateTime GetNextExecuteDateMonthlyByDayOfTheMonth()
        {
            DateTime date = CurrentTaskExecutionDate;

            while (!MonthlyByDayOfMonthScheduleMatch(date))
                date = date.AddDays(1);

            return date;
        }

        private bool WeeklyScheduleMatch(DateTime dateToTest)
        {
            if (!IsNewTask && dateToTest == CurrentTaskExecutionDate)
                return false;

            List<int> weekDay = ArrayToListInt(ScheduleWeek.WeekDay);

            // DayOfWeek numbers Sunday as 0, so adding 1 checks WeekDay in 1–7 with Sunday as 1. A
            // Wednesday (3) is looked up as 4.
            if (!weekDay.Contains(((int)dateToTest.DayOfWeek) + 1))
                return false;

            TimeSpan difference = dateToTest.Subtract(CurrentTaskExecutionDate);

            if ((int) difference.TotalDays == 0 && IsNewTask)
                return true;

            // Days from the Sunday that starts the current run's week to dateToTest. Example:
            // current run on a Wednesday and dateToTest the next Monday gives 3 + 5 = 8. With
            // Interval 2 the range 7–13 is rejected, so the Monday after that, at 15, is accepted.
            double differenceInDaysMinusTheInterval = (dateToTest.Date - CurrentTaskExecutionDate.Date.AddDays(-(int)CurrentTaskExecutionDate.DayOfWeek)).TotalDays;

            // Days of skipped weeks after the week of the current run. Example: Interval 2 gives
            // (2 - 1) * 7 = 7, so the week following the current run's week is skipped, while
            // other weekdays in the current run's week are accepted. A null Interval makes this
            // null, the comparison false, and any matching weekday is accepted.
            double? IntervalTakenAwayNumberOfDaysPerWeek = (Task.Interval -1) * NUMBER_OF_DAYS_IN_A_WEEK;

            if (differenceInDaysMinusTheInterval >= NUMBER_OF_DAYS_IN_A_WEEK && differenceInDaysMinusTheInterval < IntervalTakenAwayNumberOfDaysPerWeek + NUMBER_OF_DAYS_IN_A_WEEK)
                return false;

            return true;
        }

        private bool MonthlyByDayOfWeekScheduleMatch(DateTime dateToTest)
        {
            if (!IsNewTask && dateToTest == CurrentTaskExecutionDate)
                return false;

            List<int> weekDay = ArrayToListInt(ScheduleWeek.WeekDay);
            List<string> weekMonth = ArrayToListString(ScheduleWeek.WeekMonth);
            List<int> month = ArrayToListInt(ScheduleMonth.Month);

            if (!weekDay.Contains(((int)dateToTest.DayOfWeek) + 1))
                return false;

            // Passes if the week number text is listed, or if IsLastWeekOfMonth holds and "Last"
            // is listed.
            if (weekMonth.Contains(dateToTest.WeekNumber().ToString()) == false)
                if (!(dateToTest.IsLastWeekOfMonth() && weekMonth.Contains("Last")))
                    return false;

            if (!month.Contains(dateToTest.Month))
                return false;

            return true;
        }

        private bool MonthlyByDayOfMonthScheduleMatch(DateTime dateToTest)
        {
            if (!IsNewTask && dateToTest == CurrentTaskExecutionDate)
                return false;

            List<string> dayMonth = ArrayToListString(ScheduleDay.DayMonth);
            List<int> month = ArrayToListInt(ScheduleMonth.Month);

            // Days are compared as text, for example 31 as "31". The "Last" entry accepts any date
            // for which IsLastDayOfMonth holds.
            if (!dayMonth.Contains(dateToTest.Day.ToString()))
                if (!(dateToTest.IsLastDayOfMonth() && dayMonth.Contains("Last")))
                    return false;

            if (!month.Contains(dateToTest.Month))
                return false;

            return true;
        }

        public DateTime GetNextExecuteDateYearly()
        {
            // Same rule as the daily case, with years: a new task returns DateStart, and a null
            // Interval adds 0 years.
            if (Task.DateNext == null)
                return Task.DateStart;
            else
                return CurrentTaskExecutionDate.AddYears(Task.Interval.GetValueOrDefault());
        }

        private List<int> ArrayToListInt(string array)
        {
            // Braces are removed and the text is split on commas, so "{1,3,5}" becomes 1, 3, 5;
            // entries go through Helpers.ToInteger.
            array = array.Replace("{", "").Replace("}", "");
            List<int> ret = array.Split(',').Select(s => Helpers.ToInteger(s)).ToList();
            return ret;
        }

        private List<string> ArrayToListString(string array)
        {
            array = array.Replace("{", "").Replace("}", "");
            // Entries are not trimmed, so matching against "Last" or day text relies on the stored
            // text having no spaces.
            List<string> ret = array.Split(',').ToList();
            return ret;
        }
    }
}
