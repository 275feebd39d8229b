/*
 * Names one schedule type and holds the tasks that use it, in a collection created empty.
 */
namespace RenvaTra
{
    using System.Collections.Generic;
    
    public class TaskScheduleTypesLookup
    {
        public TaskScheduleTypesLookup()
        {
            this.Tasks = new HashSet<PelviriaTask>();
        }
    
        public int TaskScheduleTypeId { get; set; }
        public string ScheduleType { get; set; }
    
        public virtual ICollection<PelviriaTask> Tasks { get; set; }
    }
}
