/*
 * Names one task type and holds the tasks of that type, in a collection started empty.
 */
namespace RenvaTra
{
    using System.Collections.Generic;
    
    public class TaskTypesLookup
    {
        public TaskTypesLookup()
        {
            this.Tasks = new HashSet<PelviriaTask>();
        }
    
        public int TaskTypeId { get; set; }
        public string TaskType { get; set; }
    
        public virtual ICollection<PelviriaTask> Tasks { get; set; }
    }
}
