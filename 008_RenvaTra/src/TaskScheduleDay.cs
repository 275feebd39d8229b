/*
 * Stores one day entry, as text, for the scheduled task given by TaskId.
 */
namespace RenvaTra
{
    public class TaskScheduleDay
    {
        public int TaskScheduleDayId { get; set; }
        public int TaskId { get; set; }
        public string DayMonth { get; set; }
    
        public virtual PelviriaTask Task { get; set; }
    }
}
