/*
 * Entity for a scheduled task: its type, schedule type, start, next-run and expiry values,
 * interval and flags, with the days, weeks and months it is scheduled on held in child
 * collections.
 */
using System;
using System.Collections.Generic;

namespace RenvaTra
{
    public class PelviriaTask
    {
        public PelviriaTask()
        {
            TaskScheduleDays = new HashSet<TaskScheduleDay>();
            TaskScheduleMonths = new HashSet<TaskScheduleMonth>();
            TaskScheduleWeeks = new HashSet<TaskScheduleWeek>();
        }

        public int TaskId { get; set; }
        public int TaskTypeId { get; set; }
        public int TaskScheduleTypeId { get; set; }
        public string Comment { get; set; }
        public int OurRef { get; set; }
        public DateTime DateCreation { get; set; }
        public DateTime DateStart { get; set; }
        /// <summary>
        /// DateNext and Interval are nullable, so a task can have no next run or no interval set.
        /// </summary>
        public DateTime? DateNext { get; set; }
        /// <summary>
        /// Expires is held as a string, not a DateTime, so any conversion is left to its callers.
        /// </summary>
        public string Expires { get; set; }
        public int? Interval { get; set; }
        public bool Skippable { get; set; }
        public bool Active { get; set; }

        public virtual TaskScheduleTypesLookup TaskScheduleTypesLookup { get; set; }
        public virtual TaskTypesLookup TaskTypesLookup { get; set; }
        public virtual ICollection<TaskScheduleDay> TaskScheduleDays { get; set; }
        public virtual ICollection<TaskScheduleMonth> TaskScheduleMonths { get; set; }
        public virtual ICollection<TaskScheduleWeek> TaskScheduleWeeks { get; set; }
    }
}
