/*
 * Moves a payment plan and its instalments between the data layer and PaymentPlanViewModel.
 * Loading either seeds a new plan (id 0) with an initial and a final instalment, or reads the
 * stored plan and its instalments and formats Net and Gross as N2 strings. Saving writes the plan
 * row first, then pushes only the tracked additions, edits and deletions of the instalment
 * collection, parsing those strings back to decimals. AcceptChanges runs after a record load and
 * after saving changed instalments, so the collection's change sets hold only what the user has
 * done since. DeletePaymentPlan removes a plan's instalments before the plan itself.
 */
#region

using Pelviria.Pro.WPF.Classes;
using IXTETOR.DAL;
using IXTETOR.DAL.Interfaces;
using IXTETOR.db;

#endregion

namespace Pelviria.Pro.WPF.ViewModels.Finance.PaymentPlans
{
    public class PaymentPlanViewModelDataAdapter : IPaymentPlanViewModelDataAdapter<PaymentPlanViewModel>
    {
        /// <summary>
        /// The cancellation token is ignored: this overload hands straight to the single-argument
        /// LoadDataFromModel.
        /// </summary>
        public void LoadDataFromModel(PaymentPlanViewModel viewModel, System.Threading.CancellationToken cancellationToken) => LoadDataFromModel(viewModel);

        /// <summary>
        /// Reads and writes the plan row, which carries only the id and the order or purchase
        /// number.
        /// </summary>
        private readonly IPaymentPlans _paymentPlansModel;
        /// <summary>
        /// Reads, adds, updates and deletes instalment rows, each linked to its plan by
        /// PaymentPlanId.
        /// </summary>
        private readonly IInstalments _instalmentsModel;

        public PaymentPlanViewModelDataAdapter(IPaymentPlans paymentPlansModel, IInstalments instalmentsModel)
        {
            _paymentPlansModel = paymentPlansModel;
            _instalmentsModel = instalmentsModel;
        }

        #region IViewModelDataAdapter<PaymentPlanViewModel> Members

        public void LoadDataFromModel(PaymentPlanViewModel viewModel)
        {
            // A PaymentPlanId of 0 marks a plan that has not been saved, so there is nothing to
            // read back.
            if (viewModel.PaymentPlanId == 0)
            {
                InitialiseEmptyViewModel(viewModel);
                return;
            }

            LoadRecordData(viewModel);
        }

        private void InitialiseEmptyViewModel(PaymentPlanViewModel viewModel)
        {
            // The collection is replaced rather than cleared, so whatever change tracking the old
            // collection held is discarded.
            viewModel.Instalments = new TrackableObservableCollection<PaymentPlanViewModel.Instalment>();
            
            // The first instalment starts with the plan's full totals. For example, a NetTotal of
            // 1234.5 becomes the Net text "1,234.50" under a culture that groups with commas. Vat
            // stays a decimal, while Net and Gross are N2 strings.
            PaymentPlanViewModel.Instalment initialPayment = new PaymentPlanViewModel.Instalment(viewModel)
                                                             {
                                                                 Vat = viewModel.VatTotal,
                                                                 Net = viewModel.NetTotal.ToString("N2"),
                                                                 Gross = viewModel.GrossTotal.ToString("N2"),
                                                                 Description = "Initial Payment",
                                                                 InstalmentId = 0,
                                                                 Paid = false,
                                                                 Invoiced = false,
                                                             };
            viewModel.Instalments.Add(initialPayment);
            // The final instalment starts at zero. Both instalments use InstalmentId 0 because
            // neither is stored yet, and unlike LoadRecordData no AcceptChanges call follows these
            // adds.
            PaymentPlanViewModel.Instalment finalPayment = new PaymentPlanViewModel.Instalment(viewModel)
                                                           {
                                                               Vat = 0.0m,
                                                               Net = "0.00",
                                                               Gross = "0.00",
                                                               Description = "Final Payment",
                                                               InstalmentId = 0,
                                                               Paid = false,
                                                               Invoiced = false,
                                                           };
            viewModel.Instalments.Add(finalPayment);
        }

        public void SaveDataToModel(PaymentPlanViewModel viewModel)
        {
            // Only the id and order or purchase number are written here. An id of 0 goes to
            // AddOrUpdate as a new plan.
            PaymentPlan paymentPlan = new PaymentPlan
                                      {
                                          PaymentPlanId = viewModel.PaymentPlanId,
                                          OrderOrPurchaseNo = viewModel.OrderOrPurchaseNumber,
                                      };
            // The plan is saved before any instalment, so the id AddOrUpdate returns is already in
            // PaymentPlanId when the loops below copy it onto each instalment row.
            viewModel.PaymentPlanId = _paymentPlansModel.AddOrUpdate(paymentPlan);

            // When the collection reports no change, only the plan row is written.
            if (viewModel.Instalments.IsChanged)
            {
                foreach (var instalment in viewModel.Instalments.AddedItems)
                {
                    // Net and Gross go back through Convert.ToDecimal under the current culture.
                    // N2 text such as "1,234.50" parses to 1234.50, a null string gives 0, and
                    // non-numeric text throws FormatException before the row is added.
                    Instalment insertInstalment = new Instalment
                                                  {
                                                      Net = System.Convert.ToDecimal(instalment.Net),
                                                      PaymentPlanId = viewModel.PaymentPlanId,
                                                      Vat = instalment.Vat,
                                                      Gross = System.Convert.ToDecimal(instalment.Gross),
                                                      Description = instalment.Description,
                                                      Comments = instalment.Comments,
                                                      DateInvoiced = instalment.DateInvoiced,
                                                      DatePaid = instalment.DatePaid,
                                                      Invoiced = instalment.Invoiced,
                                                      Paid = instalment.Paid,
                                                      VatReturnId = instalment.VatReturnId,
                                                  };
                    // The new database id is written back onto the view-model instalment, so a
                    // later save can address it by id.
                    instalment.InstalmentId = _instalmentsModel.Add(insertInstalment);
                }
                foreach (var instalment in viewModel.Instalments.ModifiedItems)
                {
                    // This row is built from scratch with the stored InstalmentId, so every field
                    // shown here is sent whether or not it was edited.
                    Instalment updateInstalment = new Instalment
                                                  {
                                                      InstalmentId = instalment.InstalmentId,
                                                      Net = System.Convert.ToDecimal(instalment.Net),
                                                      PaymentPlanId = viewModel.PaymentPlanId,
                                                      Vat = instalment.Vat,
                                                      Gross = System.Convert.ToDecimal(instalment.Gross),
                                                      Description = instalment.Description,
                                                      Comments = instalment.Comments,
                                                      DateInvoiced = instalment.DateInvoiced,
                                                      DatePaid = instalment.DatePaid,
                                                      Invoiced = instalment.Invoiced,
                                                      Paid = instalment.Paid,
                                                      VatReturnId = instalment.VatReturnId,
                                                  };
                    _instalmentsModel.Update(updateInstalment);
                }
                foreach (var instalment in viewModel.Instalments.DeletedItems)
                {
                    // A delete needs only the id, so no other field is copied.
                    Instalment deleteInstalment = new Instalment()
                                                  {
                                                      InstalmentId = instalment.InstalmentId,
                                                  };
                    _instalmentsModel.Delete(deleteInstalment);
                }

                // Clears the added, modified and deleted sets, so a second save does not insert or
                // delete the same rows again.
                viewModel.Instalments.AcceptChanges();
            }
        }

        /// <summary>
        /// Payment plans have no lookup lists, so this member of the adapter interface does
        /// nothing.
        /// </summary>
        public void LoadLookupData(PaymentPlanViewModel viewModel)
        {
        }

        public void LoadRecordData(PaymentPlanViewModel viewModel)
        {
            // The plan row supplies only the order or purchase number; the instalments come from a
            // separate query on the same id.
            PaymentPlan paymentPlan = _paymentPlansModel.Get(viewModel.PaymentPlanId);
            viewModel.OrderOrPurchaseNumber = paymentPlan.OrderOrPurchaseNo;

            viewModel.Instalments = new TrackableObservableCollection<PaymentPlanViewModel.Instalment>();
            foreach (var instalment in _instalmentsModel.Get(viewModel.PaymentPlanId))
            {
                viewModel.Instalments.Add(new PaymentPlanViewModel.Instalment(viewModel)
                                          {
                                              Net = instalment.Net == null ? null : instalment.Net.Value.ToString("N2"),
                                              Vat = instalment.Vat.GetValueOrDefault(),
                                              Gross = instalment.Gross == null ? null : instalment.Gross.Value.ToString("N2"),
                                              Description = instalment.Description,
                                              InstalmentId = instalment.InstalmentId,
                                              DateInvoiced = instalment.DateInvoiced,
                                              Invoiced = instalment.Invoiced,
                                              Comments = instalment.Comments,
                                              Paid  = instalment.Paid,
                                              DatePaid = instalment.DatePaid,
                                              VatReturnId = instalment.VatReturnId,
                                          });
            }
            // Marks everything just loaded as unchanged. Without this, each stored instalment
            // would sit in AddedItems and be inserted again on the next save.
            viewModel.Instalments.AcceptChanges();
        }

        #endregion

        #region Other

        public void DeletePaymentPlan(PaymentPlanViewModel viewModel)
        {
            // Each stored instalment is deleted before the plan row whose id it carries in
            // PaymentPlanId.
            foreach (var instalment in _instalmentsModel.Get(viewModel.PaymentPlanId))
            {
                _instalmentsModel.Delete(instalment);
            }

            _paymentPlansModel.Delete(viewModel.PaymentPlanId);
        }

        #endregion
    }
}
