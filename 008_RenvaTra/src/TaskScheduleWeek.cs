/*
 * Stores one weekday and week-of-month pair, as text, for the scheduled task given by TaskId.
 */
namespace RenvaTra
{
    public class TaskScheduleWeek
    {
        public int TaskScheduleWeekId { get; set; }
        public int TaskId { get; set; }
        public string WeekDay { get; set; }
        public string WeekMonth { get; set; }
    
        public virtual PelviriaTask Task { get; set; }
    }
}
