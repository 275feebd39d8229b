/*
 * Stores and reads scheduled tasks in the database: a task row plus optional child rows that hold
 * day-of-month, week and month choices as brace-wrapped, comma-separated strings. Most methods
 * take an optional context, fetch one from RenvaTraConnector.ContextWithTracking when none is
 * given, and rethrow any failure through Exceptions.TranslatedException. Adding a task saves the
 * parent first so its TaskId exists for the children. Updating or deleting a task removes the
 * children first. NextExecuteDate loads a task and its three child rows and hands them to
 * TaskDateCalculator, while List joins tasks with their children into flat view rows.
 */
using IXTETOR.classes.Tasks.DateCalculation;
using IXTETOR.db;
using System;
using System.Collections.Generic;
using System.Linq;

namespace IXTETOR
{
	public static class Tasks
	{
		/// <summary>
		/// The numeric values must match the TaskTypeId and TaskScheduleTypeId integers stored on
		/// task rows, since List casts those columns straight to these enums. In the schedule enum
		/// only Daily is set, so Weekly, Monthly and Yearly become 2, 3 and 4.
		/// </summary>
		public enum TaskTypeLookup { Backup = 1, RepeatOrders = 2, RepeatPurchases = 3 }
		public enum TaskScheduleTypeLookup { Daily = 1, Weekly, Monthly, Yearly }

		/// <summary>
		/// One flat row built by List. DayMonth, WeekDay, WeekMonth and Month carry the raw stored
		/// strings, such as "{1,15}", and are empty when the task has no matching child row.
		/// </summary>
		public class TaskListViewData
		{
			public int TaskId { get; set; }
			public TaskTypeLookup TaskTypeId { get; set; }
			public string TaskType { get; set; }
			public TaskScheduleTypeLookup TaskScheduleTypeId { get; set; }
			public string ScheduleType { get; set; }
			public int OurRef { get; set; }
			public string Comment { get; set; }
			public DateTime DateCreation { get; set; }
			public DateTime DateStart { get; set; }
			public DateTime DateNext { get; set; }
			public string Expires { get; set; }
			public int Interval { get; set; }
			public string DayMonth { get; set; }
			public string WeekDay { get; set; }
			public string WeekMonth { get; set; }
			public string Month { get; set; }
			public bool Skippable { get; set; }
			public bool Active { get; set; }
		}

		/// <summary>
		/// Returns next execute date of task
		/// </summary>
		/// <param name="taskId"></param>
		/// <returns></returns>
		public static DateTime NextExecuteDate(int taskId)
		{
			// The task and each child row are fetched separately. A child lookup yields null when
			// the task has no row of that kind, and that null is passed on to the calculator as
			// is.
			var task = Task(taskId);
			var scheduleDay = ScheduleDay.Days(taskId);
			var scheduleWeek = ScheduleWeek.Weeks(taskId);
			var scheduleMonth = ScheduleMonth.Months(taskId);
			return NextExecuteDate(task, scheduleDay, scheduleWeek, scheduleMonth);
		}
		/// <summary>
		/// Returns next execute date of task
		/// </summary>
		/// <param name="task"></param>
		/// <param name="scheduleDay"></param>
		/// <param name="scheduleWeek"></param>
		/// <param name="scheduleMonth"></param>
		/// <returns></returns>
		public static DateTime NextExecuteDate(PelviriaTask task, TaskScheduleDay scheduleDay, TaskScheduleWeek scheduleWeek, TaskScheduleMonth scheduleMonth)
		{
			// The date logic lives in TaskDateCalculator. This overload lets a caller that already
			// holds the rows skip the four database reads.
			var dateCalculator = new TaskDateCalculator(task, scheduleDay, scheduleWeek, scheduleMonth);
			var nextExecuteDate = dateCalculator.NextExecuteDate();
			return nextExecuteDate;
		}
		/// <summary>
		/// Strips the braces, splits on commas, converts each piece with ToInteger and sorts
		/// ascending; for example "{12,3,6}" becomes [3, 6, 12]. Only the first month row of the
		/// task is read. With no row, FirstOrDefault gives null, reading .Month throws, and the
		/// error leaves as a translated exception.
		/// </summary>
		public static List<int> Months(int TaskId, PelviriaEntities ctx = null)
		{
			try
			{
				ctx = ctx is null ? RenvaTraConnector.ContextWithTracking() : ctx;
				var mnts = ctx.TaskScheduleMonths.Where(t => t.TaskId == TaskId).FirstOrDefault().Month.Replace("{", "").Replace("}", "").Split(',').Select(s => s.ToInteger()).OrderBy(s => s);
				return mnts.ToList();
			}
			catch (Exception e)
			{
				throw Exceptions.TranslatedException(e);
			}
		}
		/// <summary>
		/// Parsed the same way as Months but not sorted, so "{5,1}" stays [5, 1]. A missing week
		/// row, or a WeekDay column stored as null, makes Replace throw, and the error is
		/// translated.
		/// </summary>
		public static List<int> WeekDays(int TaskId, PelviriaEntities ctx = null)
		{
			try
			{
				ctx = ctx is null ? RenvaTraConnector.ContextWithTracking() : ctx;
				var daysOfWeek = ctx.TaskScheduleWeeks.Where(t => t.TaskId == TaskId).FirstOrDefault().WeekDay.Replace("{", "").Replace("}", "").Split(',');
				return daysOfWeek.Select(s => s.ToInteger()).ToList();
			}
			catch (Exception e)
			{
				throw Exceptions.TranslatedException(e);
			}
		}
		/// <summary>
		/// Reads the WeekMonth column of the same week row that WeekDays uses and returns the
		/// pieces as strings without converting them. "{1,3}" gives ["1", "3"].
		/// </summary>
		public static List<string> MonthWeeks(int TaskId, PelviriaEntities ctx = null)
		{
			try
			{
				ctx = ctx is null ? RenvaTraConnector.ContextWithTracking() : ctx;
				var ws = ctx.TaskScheduleWeeks.Where(t => t.TaskId == TaskId).FirstOrDefault().WeekMonth.Replace("{", "").Replace("}", "").Split(',');
				return ws.ToList();
			}
			catch (Exception e)
			{
				throw Exceptions.TranslatedException(e);
			}
		}
		/// <summary>
		/// Returns the DayMonth pieces of the first day row as strings, so "{1,15}" gives ["1",
		/// "15"]. A missing row throws as in the sibling parsers.
		/// </summary>
		public static List<string> MonthDays(int TaskId, PelviriaEntities ctx = null)
		{
			try
			{
				ctx = ctx is null ? RenvaTraConnector.ContextWithTracking() : ctx;
				var mds = ctx.TaskScheduleDays.Where(t => t.TaskId == TaskId).FirstOrDefault().DayMonth.Replace("{", "").Replace("}", "").Split(',');
				return mds.ToList();
			}
			catch (Exception e)
			{
				throw Exceptions.TranslatedException(e);
			}
		}
		/// <summary>
		/// Returns true if the TaskId corresponds to a 'Monthly' pattern and 'By day of the month' radio is selected 
		/// </summary>
		/// <param name="taskid"></param>
		/// <param name="ctx"></param>
		/// <returns></returns>
		public static bool IsMonthlyByDayOfTheMonthMode(int taskid, PelviriaEntities ctx = null)
		{
			try
			{
				ctx = ctx is null ? RenvaTraConnector.ContextWithTracking() : ctx;
				// A monthly task counts as day-of-month mode exactly when it has no week row.
				// AddChildren writes a week row whenever week data is supplied, and writes the day
				// row otherwise. An unknown taskid makes Task return null, so reading
				// TaskScheduleTypeId throws and the error is translated.
				var typeid = Task(taskid).TaskScheduleTypeId;
				// if pattern id is monthly, and fixed day per month
				if (typeid == (int)TaskScheduleTypeLookup.Monthly)
					return ctx.TaskScheduleWeeks.FirstOrDefault(tsw => tsw.TaskId == taskid) is null;
				// we got here if not monthly
				return false;
			}
			catch (Exception e)
			{
				throw Exceptions.TranslatedException(e);
			}
		}
		/// <summary>
		/// Every filter parameter that is null means no filter on that field, so passing all nulls
		/// lists every task.
		/// </summary>
		public static List<TaskListViewData> List(int? TaskId, TaskTypeLookup? TaskType, TaskScheduleTypeLookup? ScheduleType, int? OurRef, bool? Active, PelviriaEntities ctx = null)
		{
			try
			{
				ctx = ctx == null ? RenvaTraConnector.ContextWithTracking() : ctx;
				// All day, week and month rows are loaded in full, not just those of the filtered
				// tasks, so they can be matched in memory after the task query runs.
				var days = ctx.TaskScheduleDays.Select(tm => tm).ToList();
				var weeks = ctx.TaskScheduleWeeks.Select(wd => wd).ToList();
				var months = ctx.TaskScheduleMonths.Select(m => m).ToList();
				// The Where and the first projection run in the database, and ToList ends that
				// query. Each following Select wraps the previous value with the first matching
				// child row, which gives the nested d.d.d.r access below. A null DateNext becomes
				// the time of listing, and a null Interval becomes 1. A missing child yields an
				// empty string. WeekDay and WeekMonth also fall back to empty because
				// AddScheduleWeek may store them as null.
				var taskScheduleList = ctx.PelviriaTasks
				.Where(t => (t.TaskId == TaskId || TaskId == null) && ((t.TaskTypeId == (int?)TaskType || TaskType == null)) && ((t.TaskScheduleTypeId == (int?)ScheduleType || ScheduleType == null))
					&& (t.OurRef == OurRef || OurRef == null) && (t.Active == Active || Active == null)).Select(t => new { t.TaskId, t.TaskTypeId, t.TaskTypesLookup.TaskType, t.TaskScheduleTypeId, t.TaskScheduleTypesLookup.ScheduleType, t.OurRef, t.Comment, t.DateCreation, t.DateStart, t.DateNext, t.Expires, t.Interval, t.Skippable, t.Active })
				.ToList()
				.Select(r => new { r, day = days.FirstOrDefault(tm => tm.TaskId == r.TaskId) })
				.Select(d => new { d, week = weeks.FirstOrDefault(wd => wd.TaskId == d.r.TaskId) })
				.Select(d => new { d, month = months.FirstOrDefault(m => m.TaskId == d.d.r.TaskId) })
				.Select(d => new TaskListViewData
				{
					TaskId = d.d.d.r.TaskId
				, TaskTypeId = (TaskTypeLookup)d.d.d.r.TaskTypeId,
					TaskType = d.d.d.r.TaskType
				, TaskScheduleTypeId = (TaskScheduleTypeLookup)d.d.d.r.TaskScheduleTypeId,
					ScheduleType = d.d.d.r.ScheduleType
				, OurRef = d.d.d.r.OurRef,
					Comment = d.d.d.r.Comment
				, DateCreation = d.d.d.r.DateCreation,
					DateStart = d.d.d.r.DateStart
				, DateNext = d.d.d.r.DateNext ?? DateTime.Now,
					Expires = d.d.d.r.Expires
				, Interval = d.d.d.r.Interval.GetValueOrDefault(1),
					DayMonth = d.d.d.day != null ? d.d.d.day.DayMonth : string.Empty
				, WeekDay = d.d.week != null ? d.d.week.WeekDay ?? string.Empty : string.Empty,
					WeekMonth = d.d.week != null ? d.d.week.WeekMonth ?? string.Empty : string.Empty
				, Month = d.month != null ? d.month.Month : string.Empty,
					Skippable = d.d.d.r.Skippable
				, Active = d.d.d.r.Active
				}).ToList();
				return taskScheduleList;
			}
			catch (Exception e)
			{
				throw Exceptions.TranslatedException(e);
			}
		}
		/// <summary>
		/// Returns null when no task has this id.
		/// </summary>
		public static PelviriaTask Task(int TaskId, PelviriaEntities ctx = null)
		{
			try
			{
				ctx = ctx == null? RenvaTraConnector.ContextWithTracking() : ctx;
				return ctx.PelviriaTasks.Where(t => t.TaskId == TaskId).FirstOrDefault();
			}
			catch (Exception e)
			{
				throw Exceptions.TranslatedException(e);
			}
		}
		/// <summary>
		/// Selects active tasks whose DateNext is at or before DateTime.Now. A task with a null
		/// DateNext does not satisfy the comparison and is not returned.
		/// </summary>
		public static List<PelviriaTask> Due(PelviriaEntities ctx = null)
		{
			try
			{
				ctx = ctx == null ? RenvaTraConnector.ContextWithTracking() : ctx;
				return ctx.PelviriaTasks.Where(t => t.Active == true && t.DateNext <= DateTime.Now).ToList();
			}
			catch (Exception e)
			{
				throw Exceptions.TranslatedException(e);
			}
		}
		/// <summary>
		/// The id is read after SaveChanges, so a key assigned on insert is what the caller gets
		/// back.
		/// </summary>
		public static int Add(PelviriaTask Task, PelviriaEntities ctx = null)
		{
			try
			{
				ctx = ctx == null? RenvaTraConnector.ContextWithTracking() : ctx;
				ctx.AddToPelviriaTasks(Task);
				ctx.SaveChanges();
				return Task.TaskId;
			}
			catch (Exception e)
			{
				throw Exceptions.TranslatedException(e);
			}
		}
		/// <summary>
		/// The parent is saved before the children because each child row carries Task.TaskId,
		/// which must be set first.
		/// </summary>
		public static int Add(PelviriaTask Task, string DayMonthArray, string WeekDayArray, string WeekMonthArray, string MonthArray, PelviriaEntities ctx = null)
		{
			try
			{
				ctx = ctx == null? RenvaTraConnector.ContextWithTracking() : ctx;
				ctx.AddToPelviriaTasks(Task);
				ctx.SaveChanges();
				// add children
				AddChildren(Task.TaskId, DayMonthArray, WeekDayArray, WeekMonthArray, MonthArray);
				return Task.TaskId;
			}
			catch (Exception e)
			{
				throw Exceptions.TranslatedException(e);
			}
		}
		/// <summary>
		/// Adds a parents children
		/// </summary>
		/// <param name="TaskId"></param>
		/// <param name="DayMonthArray"></param>
		/// <param name="WeekDayArray"></param>
		/// <param name="WeekMonthArray"></param>
		/// <param name="MonthArray"></param>
		/// <param name="ctx"></param>
		private static void AddChildren(int TaskId, string DayMonthArray, string WeekDayArray, string WeekMonthArray, string MonthArray, PelviriaEntities ctx = null)
		{
			try
			{
				ctx = ctx == null? RenvaTraConnector.ContextWithTracking() : ctx;
				// The day row is written only when both week strings are null or empty. Any week
				// data wins and discards DayMonthArray, so DayMonth "{15}" with WeekDay "{2}"
				// stores only a week row. The month row is decided on its own.
				if (string.IsNullOrEmpty(WeekDayArray) && string.IsNullOrEmpty(WeekMonthArray))
				{
					if (!string.IsNullOrEmpty(DayMonthArray))
						AddScheduleDay(TaskId, DayMonthArray, ctx);
				}
				else
					AddScheduleWeek(TaskId, WeekDayArray, WeekMonthArray, ctx);
				if (!string.IsNullOrEmpty(MonthArray))
					AddScheduleMonth(TaskId, MonthArray, ctx);
			}
			catch (Exception e)
			{
				throw Exceptions.TranslatedException(e);
			}
		}
		private static void AddScheduleDay(int TaskId, string DayMonthArray, PelviriaEntities ctx = null)
		{
			try
			{
				ctx = ctx == null? RenvaTraConnector.ContextWithTracking() : ctx;
				// Each child insert saves straight away, so the children are committed one at a
				// time.
				if (DayMonthArray == string.Empty)
					return;
				var day = new TaskScheduleDay
				{
					TaskId = TaskId,
					DayMonth = DayMonthArray
				};
				ctx.AddToTaskScheduleDays(day);
				ctx.SaveChanges();
			}
			catch (Exception e)
			{
				throw Exceptions.TranslatedException(e);
			}
		}
		private static void AddScheduleWeek(int TaskId, string WeekDayArray, string WeekMonthArray, PelviriaEntities ctx = null)
		{
			try
			{
				ctx = ctx == null? RenvaTraConnector.ContextWithTracking() : ctx;
				// Empty strings are stored as null, so a week row may have only one of its two
				// columns filled. WeekDays and MonthWeeks throw on a null column.
				var week = new TaskScheduleWeek
				{
					TaskId = TaskId,
					WeekDay = WeekDayArray == string.Empty ? null : WeekDayArray,
					WeekMonth = WeekMonthArray == string.Empty ? null : WeekMonthArray
				};
				ctx.AddToTaskScheduleWeeks(week);
				ctx.SaveChanges();
			}
			catch (Exception e)
			{
				throw Exceptions.TranslatedException(e);
			}
		}
		private static void AddScheduleMonth(int TaskId, string MonthArray, PelviriaEntities ctx = null)
		{
			try
			{
				ctx = ctx == null? RenvaTraConnector.ContextWithTracking() : ctx;
				if (MonthArray == string.Empty)
					return;
				var month = new TaskScheduleMonth { TaskId = TaskId, Month = MonthArray };
				ctx.AddToTaskScheduleMonths(month);
				ctx.SaveChanges();
			}
			catch (Exception e)
			{
				throw Exceptions.TranslatedException(e);
			}
		}
		public static void Update(PelviriaTask Task, string DayMonthArray, string WeekDayArray, string WeekMonthArray, string MonthArray, PelviriaEntities ctx = null)
		{
			try
			{
				ctx = ctx == null? RenvaTraConnector.ContextWithTracking() : ctx;
				// The old children are removed before the parent is saved, then rebuilt from the
				// arrays. Passing all-empty arrays therefore leaves the task with no schedule
				// children.
				DeleteChildren(Task.TaskId);
				ctx.UpdateObject(Task);
				ctx.SaveChanges();
				// add children
				AddChildren(Task.TaskId, DayMonthArray, WeekDayArray, WeekMonthArray, MonthArray);
			}
			catch (Exception e)
			{
				throw Exceptions.TranslatedException(e);
			}
		}
		/// <summary>
		/// Saves only the task row and leaves its schedule children unchanged.
		/// </summary>
		public static void Update(PelviriaTask task, PelviriaEntities ctx = null)
		{
			try
			{
				ctx = ctx == null? RenvaTraConnector.ContextWithTracking() : ctx;
				ctx.UpdateObject(task);
				ctx.SaveChanges();
			}
			catch (Exception e)
			{
				throw Exceptions.TranslatedException(e);
			}
		}
		public static void Delete(int TaskId, PelviriaEntities ctx = null)
		{
			try
			{
				ctx = ctx == null? RenvaTraConnector.ContextWithTracking() : ctx;
				// The children are deleted first, each with its own SaveChanges, and then the task
				// row itself.
				DeleteChildren(TaskId);
				var task = Task(TaskId, ctx);
				ctx.DeleteObject(task);
				ctx.SaveChanges();
			}
			catch (Exception e)
			{
				throw Exceptions.TranslatedException(e);
			}
		}
		public static void DeleteChildren(int TaskId, PelviriaEntities ctx = null)
		{
			try
			{
				ctx = ctx == null? RenvaTraConnector.ContextWithTracking() : ctx;
				// Each lookup returns the first row of its kind or null, so at most one month, one
				// week and one day row are removed. Kinds the task lacks are skipped.
				var m = ScheduleMonth.Months(TaskId, ctx);
				if (m != null)
					ScheduleMonth.Delete(m, ctx);
				var w = ScheduleWeek.Weeks(TaskId, ctx);
				if (w != null)
					ScheduleWeek.Delete(w, ctx);
				var d = ScheduleDay.Days(TaskId, ctx);
				if (d != null)
					ScheduleDay.Delete(d, ctx);
			}
			catch (Exception e)
			{
				throw Exceptions.TranslatedException(e);
			}
		}
		/// <summary>
		/// Per-table helpers for month rows. Months returns the single first row of a task, or
		/// null.
		/// </summary>
		public static class ScheduleMonth
		{
			public static TaskScheduleMonth Months(int TaskId, PelviriaEntities ctx = null)
			{
				try
				{
					ctx = ctx == null? RenvaTraConnector.ContextWithTracking() : ctx;
					return ctx.TaskScheduleMonths.Where(t => t.TaskId == TaskId).FirstOrDefault();
				}
				catch (Exception e)
				{
					throw Exceptions.TranslatedException(e);
				}
			}
			/// <summary>
			/// The returned id is read after SaveChanges.
			/// </summary>
			public static int Add(TaskScheduleMonth taskScheduleMonth, PelviriaEntities ctx = null)
			{
				try
				{
					ctx = ctx == null? RenvaTraConnector.ContextWithTracking() : ctx;
					ctx.AddToTaskScheduleMonths(taskScheduleMonth);
					ctx.SaveChanges();
					return taskScheduleMonth.TaskScheduleMonthId;
				}
				catch (Exception e)
				{
					throw Exceptions.TranslatedException(e);
				}
			}
			public static void Delete(TaskScheduleMonth TaskScheduleMonth, PelviriaEntities ctx = null)
			{
				try
				{
					ctx = ctx == null? RenvaTraConnector.ContextWithTracking() : ctx;
					ctx.DeleteObject(TaskScheduleMonth);
					ctx.SaveChanges();
				}
				catch (Exception e)
				{
					throw Exceptions.TranslatedException(e);
				}
			}
			public static void Update(TaskScheduleMonth taskScheduleMonth, PelviriaEntities ctx = null)
			{
				try
				{
					ctx = ctx == null? RenvaTraConnector.ContextWithTracking() : ctx;
					ctx.UpdateObject(taskScheduleMonth);
					ctx.SaveChanges();
				}
				catch (Exception e)
				{
					throw Exceptions.TranslatedException(e);
				}
			}
		}
		/// <summary>
		/// Per-table helpers for week rows. Weeks returns the first row of a task, or null.
		/// </summary>
		public static class ScheduleWeek
		{
			public static TaskScheduleWeek Weeks(int TaskId, PelviriaEntities ctx = null)
			{
				try
				{
					ctx = ctx == null? RenvaTraConnector.ContextWithTracking() : ctx;
					return ctx.TaskScheduleWeeks.Where(t => t.TaskId == TaskId).FirstOrDefault();
				}
				catch (Exception e)
				{
					throw Exceptions.TranslatedException(e);
				}
			}
			public static int Add(TaskScheduleWeek taskScheduleWeek, PelviriaEntities ctx = null)
			{
				try
				{
					ctx = ctx == null? RenvaTraConnector.ContextWithTracking() : ctx;
					ctx.AddToTaskScheduleWeeks(taskScheduleWeek);
					ctx.SaveChanges();
					return taskScheduleWeek.TaskScheduleWeekId;
				}
				catch (Exception e)
				{
					throw Exceptions.TranslatedException(e);
				}
			}
			public static void Delete(TaskScheduleWeek TaskScheduleWeek, PelviriaEntities ctx = null)
			{
				try
				{
					ctx = ctx == null? RenvaTraConnector.ContextWithTracking() : ctx;
					ctx.DeleteObject(TaskScheduleWeek);
					ctx.SaveChanges();
				}
				catch (Exception e)
				{
					throw Exceptions.TranslatedException(e);
				}
			}
			public static void Update(TaskScheduleWeek taskScheduleWeek, PelviriaEntities ctx = null)
			{
				try
				{
					ctx = ctx == null? RenvaTraConnector.ContextWithTracking() : ctx;
					ctx.UpdateObject(taskScheduleWeek);
					ctx.SaveChanges();
				}
				catch (Exception e)
				{
					throw Exceptions.TranslatedException(e);
				}
			}
		}
		/// <summary>
		/// Per-table helpers for day rows. Days returns the first row of a task, or null.
		/// </summary>
		public static class ScheduleDay
		{
			public static TaskScheduleDay Days(int TaskId, PelviriaEntities ctx = null)
			{
				try
				{
					ctx = ctx == null? RenvaTraConnector.ContextWithTracking() : ctx;
					return ctx.TaskScheduleDays.Where(t => t.TaskId == TaskId).FirstOrDefault();
				}
				catch (Exception e)
				{
					throw Exceptions.TranslatedException(e);
				}
			}
			public static int Add(TaskScheduleDay taskScheduleDay, PelviriaEntities ctx = null)
			{
				try
				{
					ctx = ctx == null? RenvaTraConnector.ContextWithTracking() : ctx;
					ctx.AddToTaskScheduleDays(taskScheduleDay);
					ctx.SaveChanges();
					return taskScheduleDay.TaskScheduleDayId;
				}
				catch (Exception e)
				{
					throw Exceptions.TranslatedException(e);
				}
			}
			public static void Delete(TaskScheduleDay TaskScheduleDay, PelviriaEntities ctx = null)
			{
				try
				{
					ctx = ctx == null? RenvaTraConnector.ContextWithTracking() : ctx;
					ctx.DeleteObject(TaskScheduleDay);
					ctx.SaveChanges();
				}
				catch (Exception e)
				{
					throw Exceptions.TranslatedException(e);
				}
			}
			public static void Update(TaskScheduleDay TaskScheduleDay, PelviriaEntities ctx = null)
			{
				try
				{
					ctx = ctx == null? RenvaTraConnector.ContextWithTracking() : ctx;
					ctx.UpdateObject(TaskScheduleDay);
					ctx.SaveChanges();
				}
				catch (Exception e)
				{
					throw Exceptions.TranslatedException(e);
				}
			}
		}
		/// <summary>
		/// Returns the task types ordered by their TaskType text.
		/// </summary>
		public static class Types
		{
			public static List<TaskTypesLookup> List(PelviriaEntities ctx = null)
			{
				try
				{
					ctx = ctx == null ? RenvaTraConnector.ContextWithTracking() : ctx;
					return ctx
						.TaskTypesLookups
						.OrderBy(x => x.TaskType)
						.ToList();
				}
				catch (Exception e)
				{
					throw Exceptions.TranslatedException(e);
				}
			}
		}
		/// <summary>
		/// No ordering is applied, so rows come back in whatever order the query yields.
		/// </summary>
		public static class ScheduleTypes
		{
			public static List<TaskScheduleTypesLookup> List(PelviriaEntities ctx = null)
			{
				try
				{
					ctx = ctx == null ? RenvaTraConnector.ContextWithTracking() : ctx;
					return ctx
						.TaskScheduleTypesLookups
						.ToList();
				}
				catch (Exception e)
				{
					throw Exceptions.TranslatedException(e);
				}
			}
		}

	}
}
