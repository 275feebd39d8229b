/*
 * Reads and writes instalment records through the shared Ctx context and answers position
 * questions within a payment plan. GetInstalmentIndex and IsLastInstalment first load the
 * instalment by id, then reuse Get for its plan and sort by InstalmentId, so position means order
 * of ids rather than anything else. Every method rethrows whatever Exceptions.TranslatedException
 * builds from a caught exception.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using IXTETOR.db;
using IXTETOR.DAL.Interfaces;
using static Pelviria.Shared.View;
using Newtonsoft.Json;

namespace IXTETOR.DAL 
{
    public class Instalments : DalBase, IInstalments
    {
        public int Add(Instalment instalment)
        {
            try
            {
                Ctx.AddToInstalments(instalment);
                Ctx.SaveChanges();
                // The id is read after SaveChanges, so the caller gets the value the save leaves
                // on the entity.
                return instalment.InstalmentId;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public void Update(Instalment instalment)
        {
            try
            {
                // Detaching and then attaching to the Instalments set makes the context track this
                // exact object, so UpdateObject marks this object rather than some earlier tracked
                // copy for SaveChanges.
                Ctx.Detach(instalment);
                Ctx.AttachTo("Instalments", instalment);
                Ctx.UpdateObject(instalment);
                Ctx.SaveChanges();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public void Delete(Instalment instalment)
        {
            try
            {
                // Same attach sequence as Update, ending in DeleteObject so that SaveChanges
                // removes the row.
                Ctx.Detach(instalment);
                Ctx.AttachTo("Instalments", instalment);
                Ctx.DeleteObject(instalment);
                Ctx.SaveChanges();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public List<Instalment> Get(int paymentPlanId)
        {
            try
            {
                return Ctx.Instalments.Where(x => x.PaymentPlanId == paymentPlanId).ToList();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public Instalment GetInstalment(int instalmentId)
        {
            try
            {
                return Ctx.Instalments.Where(x => x.InstalmentId == instalmentId).FirstOrDefault();
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public int GetInstalmentIndex(int instalmentId)
        {
            try
            {
                var instalment = Ctx.Instalments.Where(x => x.InstalmentId == instalmentId).FirstOrDefault();

                int index = 1;

                  // A missing instalment falls back to plan 0; its id cannot appear in that list,
                  // so the loop finds nothing and the method returns 0. Example: a plan holding
                  // ids 12, 7 and 9 is walked as 7, 9, 12, so asking for 9 returns 2.
                  var instalments = Get(instalment?.PaymentPlanId ?? 0).OrderBy(x => x.InstalmentId);
                
                  foreach(var ins in instalments)
                  {
                      if(ins.InstalmentId == instalmentId)
                      {
                          return index;
                      }

                      index++;
                  }



                  return 0;

            }
  
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public bool IsLastInstalment(int instalmentId)
        {
            try
            {
                var instalment = Ctx.Instalments.Where(x => x.InstalmentId == instalmentId).FirstOrDefault();
               
                // Only the instalment with the highest InstalmentId in its plan compares equal on
                // the next line; with ids 7, 9 and 12, only 12 returns true.
                var last = Get(instalment?.PaymentPlanId ?? 0).OrderBy(x => x.InstalmentId).LastOrDefault();

                return instalment?.InstalmentId == last?.InstalmentId;
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }
    }

}
