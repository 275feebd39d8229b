/*
 * Wraps one scheduled task row, together with the scheduler's shared entity context, so the task
 * can be run and its schedule advanced. Execute runs the action for the task type: a database
 * backup, a copy of an order or a copy of a purchase. The action is skipped when the run is more
 * than Tolerance minutes late and the task is skippable. Execute then always calls UpdateTask.
 * UpdateTask moves DateNext on, deactivates the task and sends a notice when IsExpired reports
 * that its date or repeat count has passed, then saves through the shared context. Failures are
 * logged and emailed to the users assigned to the order or purchase.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using IXTETOR;
using IXTETOR.db;
using static IXTETOR.Tasks;

namespace RenvaTra.TaskScheduler
{
    class PelviriaTask
    {
        /// <summary>
        /// The database row itself. DateNext and Active are changed in place, so saving ctx
        /// persists them.
        /// </summary>
        private readonly IXTETOR.db.PelviriaTask Task;

        /// <summary>
        /// Minutes of lateness allowed before a run counts as missed.
        /// </summary>
        public int Tolerance { get; set; }
        /// <summary>
        /// The context shared by every task in one scheduler batch. It is used for copies and for
        /// the final Update.
        /// </summary>
        public IXTETOR.db.PelviriaEntities ctx { get; set; }

        /// <summary>
        /// Cast from the stored integer. An id with no matching case runs no action in Execute.
        /// </summary>
        public TaskTypeLookup TaskType { get { return (TaskTypeLookup)this.Task.TaskTypeId; } }

        public PelviriaTask(IXTETOR.db.PelviriaTask task, int tolerance, IXTETOR.db.PelviriaEntities ctx)
        {
            this.Tolerance = tolerance;
            this.Task = task;
            this.ctx = ctx;
        }

        public bool Missed()
        {
            // Example: with a tolerance of 15, a DateNext 20 minutes ago is missed and one 10
            // minutes ago is not.
            var t = DateTime.Now.AddMinutes(this.Tolerance * -1);

            return (this.Task.DateNext < t);
        }

        /// <summary>
        /// Expires holds a date string, a repeat count or 'Never'. Any other value never expires.
        /// </summary>
        public bool IsExpired()
        {

            if (IXTETOR.Helpers.IsDate(this.Task.Expires))
            {
                DateTime repeatUntil = DateTime.MaxValue;

                // The task expires once the next run falls after the expiry date. A string that
                // IsDate accepts but TryParse rejects falls through to false.
                if (DateTime.TryParse(this.Task.Expires, out repeatUntil))
                    return (this.Task.DateNext > repeatUntil);
            }
            else if (IXTETOR.Helpers.IsInteger(this.Task.Expires))
            {
                // The schedule is replayed on a copy, so the real task's DateNext stays untouched.
                IXTETOR.db.PelviriaTask repeatTask = new IXTETOR.db.PelviriaTask();
                IXTETOR.Helpers.CopyEntity<IXTETOR.db.PelviriaTask>(this.Task, repeatTask);

                int repeatCount = -1;
                if (!int.TryParse(this.Task.Expires, out repeatCount)) return true;
                
                var originalDate = repeatTask.DateNext;
                // Replay starts at DateStart and counts how many next dates are produced before
                // passing the task's current DateNext.
                repeatTask.DateNext = repeatTask.DateStart;

                IXTETOR.db.TaskScheduleDay days = ScheduleDay.Days(repeatTask.TaskId);
                IXTETOR.db.TaskScheduleWeek weeks = ScheduleWeek.Weeks(repeatTask.TaskId);
                IXTETOR.db.TaskScheduleMonth months = ScheduleMonth.Months(repeatTask.TaskId);

                int i = 0;

                // With Expires '2', the third step returns true, which happens only if the second
                // computed date is still on or before DateNext. With '0', the first step returns
                // true whenever DateStart is on or before DateNext.
                while (repeatTask.DateNext <= originalDate)
                {
                    repeatTask.DateNext = NextExecuteDate(repeatTask, days, weeks, months);
                    if (i >= repeatCount) return true;
                    i++;
                }
                return false;

            }
            else if (this.Task.Expires == "Never")
                return false;
            return false;
        }

        /// <summary>
        /// Copies the order named by OurRef and dates the copy at the scheduled DateNext, not the
        /// current time. The original's comments are kept with a prefix.
        /// </summary>
        public void DoRepeatOrder()
        {
           
            var newOrder = Orders.Order(IXTETOR.Orders.Copy(this.Task.OurRef, -1, this.ctx), this.ctx);
            var original = Orders.Order(Task.OurRef, this.ctx);

            newOrder.DatePlaced = this.Task.DateNext;
            newOrder.Comments = "(Repeat Order) - " + original.Comments;
            Orders.Update(newOrder, this.ctx);
        }
        
        public void DoRepeatPurchase()
        {        
            var newPurchase = Purchases.Purchase(IXTETOR.Purchases.Copy(this.Task.OurRef, -1, this.ctx), this.ctx);
            var original = Purchases.Purchase(Task.OurRef, this.ctx);

            // Unlike the order copy, a null DateNext becomes DateTime.MinValue here.
            newPurchase.DateCreated = (this.Task.DateNext != null ? Convert.ToDateTime(this.Task.DateNext) : DateTime.MinValue);
            newPurchase.Comments = "(Repeat Purchase) - " + original.Comments;
            Purchases.Update(newPurchase, this.ctx);
   
        }

        /// <summary>
        /// Queues Message for every assigned user of the order or purchase who has a non-empty,
        /// valid email. Backups and other types send nothing, and nothing is queued when no address
        /// qualifies. Errors are logged and swallowed, so a notification failure cannot stop
        /// Execute or UpdateTask.
        /// </summary>
        private void DoEmailNotification(IXTETOR.db.PelviriaTask task, String Message)
        {

            try
            {
                switch (task.TaskTypeId)
                {
                    case (int)TaskTypeLookup.Backup:
                        break;

                    case (int)TaskTypeLookup.RepeatOrders:
                        List<IXTETOR.Orders.Assignments.AssignedUser> assignedUsers = IXTETOR.Orders.Assignments.List(task.OurRef);
                        List<String> orderAddresses = new List<string>();
                        foreach (IXTETOR.Orders.Assignments.AssignedUser user in assignedUsers)
                        {
                            var u = IXTETOR.Users.User(user.Userid);
                            if (!(String.IsNullOrEmpty(u.Email))
                                &&
                                (IXTETOR.Helpers.IsEmailAddress(u.Email)))
                                orderAddresses.Add(u.Email);
                        }
                        if (orderAddresses.Count > 0)
                            IXTETOR.Email.Queue(Message, "Repeat Pelviria Order (" + task.OurRef + ")", orderAddresses, null);

                        break;
                    case (int)TaskTypeLookup.RepeatPurchases:
                        List<IXTETOR.Purchases.Assignments.AssignedUser> pAssignedUsers = IXTETOR.Purchases.Assignments.List(task.OurRef);
                        List<String> pAddresses = new List<string>();
                        foreach (IXTETOR.Purchases.Assignments.AssignedUser user in pAssignedUsers)
                        {
                            var u = IXTETOR.Users.User(user.Userid);
                            if (!String.IsNullOrEmpty(u.Email) && IXTETOR.Helpers.IsEmailAddress(u.Email))
                                pAddresses.Add(u.Email);
                        }
                        if (pAddresses.Count > 0)
                          IXTETOR.Email.Queue(Message, "Repeat Pelviria Purchase (" + task.OurRef + ")", pAddresses, null);
                        break;

                }
            }
            catch (Exception ex)
            {
                Log.WriteLine("Error - RenvaTra.TaskScheduker.PelviriaTask.DoEmailNotification() - " + ex);
            }
        }

        public void Execute()
        {
            
            Log.WriteLine("...Processing scheduled task: " + Task.Comment + " - Execution date:" + Task.DateNext);
            // Runs when on time, or when late but not skippable. A late, skippable task skips the
            // action but still has its schedule advanced below.
            if (!Missed() || (Missed() && !Task.Skippable))
            {
                try
                {
                    switch (TaskType)
                    {
                        case TaskTypeLookup.Backup:
                            DoBackup();
                            break;
                        case TaskTypeLookup.RepeatOrders:
                            DoRepeatOrder();
                            break;
                        case TaskTypeLookup.RepeatPurchases:
                            DoRepeatPurchase();
                            break;
                    }

                }
                catch (Exception ex)
                {
                    Log.WriteLine("PelviriaService.Scheduler.IntervalCheck() - Perform Tasks Failed - " + ex.Message);
                    // The full exception text becomes the email body.
                    DoEmailNotification(this.Task, ex.ToString());
                }
            }
            try
            {

                // Runs even when the action failed or was skipped, so DateNext still moves
                // forward.
                UpdateTask();

            }
            catch (Exception ex)
            {
                Log.WriteLine("PelviriaService.Scheduler.IntervalCheck() - Update Task Failed - " + ex.Message);
                DoEmailNotification(this.Task, ex.ToString());
            }
          
        }

        private void UpdateTask()
        {
            // DateNext is advanced first, so IsExpired replays the schedule up to the new date.
            Task.DateNext = NextExecuteDate(Task.TaskId);
            if (IsExpired())
            {
                // Only set in memory here; the Update call below persists it.
                Task.Active = false;
                switch (TaskType)
                {
                    case TaskTypeLookup.Backup:
                        break;
                    case TaskTypeLookup.RepeatOrders:
                        DoEmailNotification(this.Task, "Repeat Pelviria Order (" + Task.OurRef + ") Has Expired");
                        break;
                    case TaskTypeLookup.RepeatPurchases:
                        DoEmailNotification(this.Task, "Repeat Pelviria Purchase (" + Task.OurRef + ") Has Expired");
                        break;
                    default:
                        break;

                }
   
            }
            // Saves the task through the shared context whether or not it expired.
            Update(this.Task, ctx);
        }

        #region actions
      

        private void DoBackup()
        {
            // Nothing is emailed when the backup succeeds.
            Database.Backup();
        }  

        #endregion actions

    }
}
