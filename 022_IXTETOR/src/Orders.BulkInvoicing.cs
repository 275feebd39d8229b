using System;
using System.Collections.Generic;
using System.Linq;
using IXTETOR.db;
using System.Net.Http;
using Newtonsoft.Json;

namespace IXTETOR
{
    public static partial class Orders
    {
        /// <summary>
        /// Used to manage the bulk invoicing component of the software
        /// </summary>
        public static class BulkInvoicing
        {
            /// <summary>
            /// List the jobs that are ready for editing on the bulk invoicing component
            /// </summary>
            /// <param name="ctx">Optional entity context</param>
            /// <returns>List of jobs that are ready for preparing with the bulk invoicing component</returns>
            public static List<ListView> List(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    // The service operation returns the whole list as one JSON string;
                    // SingleOrDefault gives null when nothing comes back and throws if more than
                    // one value is returned.
                    var jjobsJson = ctx.Execute<string>(new Uri("Order_BulkInvoicing", UriKind.Relative)).SingleOrDefault();
                    // Callers receive null, not an empty list, when the service returns no value.
                    if (jjobsJson == null) return null;
                    // The JSON must match the ListView property names for the fields to fill in.
                    return (List<ListView>)Helpers.Deserialise(jjobsJson, typeof(List<ListView>));
                }
                catch (Exception err) { throw IXTETOR.Exceptions.TranslatedException(err); }
            }

            /// <summary>
            /// View of job record optimised for bulk invoice preparation
            /// </summary>
            public class ListView
            {
                /// <summary>
                /// Order/job number
                /// </summary>
                public int OrderNo { get; set; }
                
                /// <summary>
                /// Customer sname
                /// </summary>
                public string Customer { get; set; }

                /// <summary>
                /// Job comments
                /// </summary>
                public string Comments { get; set; }

                /// <summary>
                /// Date ordered
                /// </summary>
                public DateTime? DateOrdered { get; set; }

                /// <summary>
                /// Invoicing total
                /// </summary>
                public decimal InvoiceTotal { get; set; }

                /// <summary>
                /// TOtal amount due (taking into account credit)
                /// </summary>
                public decimal TotalDue { get; set; }

                /// <summary>
                /// Email address the invoice will be emailed to
                /// </summary>
                public string EmailAddress { get; set; }

                /// <summary>
                /// Does this job have a payment plan? Warn the user
                /// if they are about to send a bulk invoice to such
                /// a job
                /// </summary>
                public bool HasPaymentPlan { get; set; }
            }
        }
    }
}
