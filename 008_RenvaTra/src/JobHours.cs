/*
 * Entity for one clock-on and clock-off record, optionally tied to an order and a user.
 */
namespace RenvaTra
{
    using System;
    
    public class JobHours
    {
        public int JobHoursId { get; set; }
        public Nullable<int> OrderNo { get; set; }
        public Nullable<int> UserId { get; set; }
        public Nullable<System.DateTime> ClockOnTime { get; set; }
        /// <summary>
        /// Either time can be empty, for example a clock-on time with no clock-off time yet.
        /// </summary>
        public Nullable<System.DateTime> ClockOffTime { get; set; }
    
        public virtual Order Order { get; set; }
        public virtual User User { get; set; }
    }
}
