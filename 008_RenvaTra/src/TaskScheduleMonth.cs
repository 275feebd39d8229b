/*
 * Stores one month entry, as text, for the scheduled task given by TaskId.
 */
namespace RenvaTra
{
    public class TaskScheduleMonth
    {
        public int TaskScheduleMonthId { get; set; }
        public int TaskId { get; set; }
        public string Month { get; set; }
    
        public virtual PelviriaTask Task { get; set; }
    }
}
