/*
 * Records bank interest and bank fees found during account reconciliation. Interest becomes a
 * sales order to the account's interest customer, plus a payment in. Fees become a purchase from
 * the account's supplier, plus a payment out. The product for each is created the first time it is
 * needed, under a "Misc" category, a "Bank Fees & Interest" subcategory and a "Generic"
 * manufacturer, and its SKU is saved on the account for reuse. UpdateInterest and UpdateFees
 * rewrite an existing payment and find its document through the payment's OurRef, while
 * CancelInterestAndFees unlinks and deletes them. Gross amounts are split into net and tax using
 * the rate looked up from the tax id.
 */
using IXTETOR;
using IXTETOR.db;
using IXTETOR.DAL.Interfaces;
using System;

namespace Pelviria.Pro.WPF.Classes.Finance
{
    public class ReconciliationInterestAndFeesHandler : IReconciliationInterestAndFeesHandler
    {
        private readonly IConfigDynamic _config;
        private readonly IProductsDynamic _productsModel;
        private readonly IAccounts _accountsModel;
        private readonly IManufacturersDynamic _manufacturersModel;
        private readonly ISuppliers _suppliersModel;
        private readonly IOrdersDynamic _ordersModel;
        private readonly ICustomers _customersModel;
        private readonly ITaxDynamic _taxModel;
        private readonly IPayments _paymentsModel;
        private readonly IPurchasesDynamic _purchasesModel;
        private readonly IReconciliation _reconciliationModel;

        public ReconciliationInterestAndFeesHandler(IConfigDynamic config, IProductsDynamic productsModel, IAccounts accountsModel, IManufacturersDynamic manufacturersModel, ISuppliers suppliersModel, IOrdersDynamic ordersModel, ICustomers customersModel, ITaxDynamic taxModel, IPayments paymentsModel, IPurchasesDynamic purchasesModel, IReconciliation reconciliationModel)
        {
            _config = config;
            _productsModel = productsModel;
            _accountsModel = accountsModel;
            _manufacturersModel = manufacturersModel;
            _suppliersModel = suppliersModel;
            _ordersModel = ordersModel;
            _customersModel = customersModel;
            _taxModel = taxModel;
            _paymentsModel = paymentsModel;
            _purchasesModel = purchasesModel;
            _reconciliationModel = reconciliationModel;
        }

        /// <summary>
        /// Returns the new payment id. Steps run in order: ensure the product, create the order,
        /// add its line, then record the payment.
        /// </summary>
        public int? CreateInterestPayment(int accountId, decimal amount, DateTime paymentDate)
        {
            // Only an amount of exactly zero skips the work; negative amounts are not stopped
            // here.
            if (amount == 0)
            {
                return null;
            }

            var paymentAccount = _accountsModel.Account(accountId);
            var sku = paymentAccount.InterestProductSku;
            // On the first interest entry for this account, the product is created and its SKU
            // saved to the account, so later calls reuse it.
            if (sku == null)
            {
                var categoryId = GetCategoryId();
                var subcategoryId = GetSubcategoryId(categoryId);
                sku =
                    CreateInterestProduct(
                        categoryId,
                        subcategoryId,
                        paymentAccount.FeesPurchaseSupplierId.Value,
                        paymentAccount.InterestProductTaxId.Value);
                UpdateAccountInterestProductSku(accountId, sku.Value);
            }

            var orderNo = CreateInterestOrder(
                paymentAccount.InterestOrderCustomerNo.Value, amount, paymentDate, paymentAccount.InterestProductTaxId.Value);
            AddProductToOrder(sku, orderNo, amount, paymentAccount.InterestProductTaxId.Value);

            return MakePaymentForInterest(accountId, orderNo, amount, paymentDate);
        }

        /// <summary>
        /// Same shape as CreateInterestPayment but for a purchase: returns null for a zero amount
        /// and otherwise returns the new payment id.
        /// </summary>
        public int? CreateBankFeesPayment(int accountId, decimal amount, DateTime paymentDate)
        {
            if (amount == 0)
            {
                return null;
            }

            var account = _accountsModel.Account(accountId);
            var sku = account.FeesProductSku;

            if (sku == null)
            {
                var categoryId = GetCategoryId();
                var subcategoryId = GetSubcategoryId(categoryId);
                sku = CreateFeesProduct(
                        categoryId,
                        subcategoryId,
                        account.FeesPurchaseSupplierId.Value,
                        account.FeesProductTaxId.Value);
                UpdateAccountFeesProductSku(accountId, sku.Value);
            }

            // The rate is needed for the purchase header's tax; AddProductToPurchase looks it up
            // again from the tax id for the line.
            var taxRate = _taxModel.GetTaxRateByTaxId(account.FeesProductTaxId.Value);
            var purchaseNo = CreateFeesPurchase(account.FeesPurchaseSupplierId.Value, amount, paymentDate, taxRate);
            AddProductToPurchase(sku.Value, purchaseNo, account.FeesProductTaxId.Value, amount);

            return MakePaymentForFees(accountId, purchaseNo, amount, paymentDate);
        }

        /// <summary>
        /// Reloads the account, sets only the SKU, and saves the account back.
        /// </summary>
        private void UpdateAccountFeesProductSku(int accountId, int sku)
        {
            var account = _accountsModel.Account(accountId);
            account.FeesProductSku = sku;
            _accountsModel.AddOrUpdate(account);
        }

        private void UpdateAccountInterestProductSku(int accountId, int sku)
        {
            var account = _accountsModel.Account(accountId);
            account.InterestProductSku = sku;
            _accountsModel.AddOrUpdate(account);
        }

        /// <summary>
        /// Finds the "Misc" category, creating it if missing, so repeated calls reuse one category.
        /// </summary>
        private int GetCategoryId()
        {
            int? categoryId = _productsModel.GetCategoryIdByName("Misc");
            if (categoryId == null)
            {
                categoryId = _productsModel.CreateCategory("Misc", 0, 0);
            }

            return categoryId.Value;
        }

        /// <summary>
        /// The subcategory is looked up inside the given category, so the same name under another
        /// category is not matched.
        /// </summary>
        private int GetSubcategoryId(int categoryId)
        {
            int? subcategoryId = _productsModel.GetSubcategoryIdByName("Bank Fees & Interest", categoryId);
            if (subcategoryId == null)
            {
                subcategoryId = _productsModel.CreateSubcategory("Bank Fees & Interest", categoryId, 0, 0);
            }

            return subcategoryId.Value;
        }

        private int CreateInterestProduct(int categoryId, int subcategoryId, int supplierId, int taxId)
        {
            //create new Interest product
            string supplierName = _suppliersModel.GetSupplierName(supplierId);
            // The supplier name is part of the product name, so each supplier gets a distinctly
            // named product.
            string productName = "Interest Earned (" + supplierName + ")";

            return _productsModel.Add(productName, categoryId, subcategoryId, GetGenericManufacturerId(), supplierId, taxId);
        }

        private int? CreateFeesProduct(int categoryId, int subcategoryId, int supplierId, int taxId)
        {
            //create new Fees product
            string supplierName = _suppliersModel.GetSupplierName(supplierId);
            string productName = "Account Fees (" + supplierName + ")";

            return _productsModel.Add(productName, categoryId, subcategoryId, GetGenericManufacturerId(), supplierId, taxId);
        }

        /// <summary>
        /// Finds the "Generic" manufacturer, creating it if missing.
        /// </summary>
        private int GetGenericManufacturerId()
        {
            int? manufacturerId = _manufacturersModel.GetManufacturerIdByName("Generic");
            if (manufacturerId == null)
            {
                manufacturerId = _manufacturersModel.CreateManufacturer("Generic");
            }

            return manufacturerId.Value;
        }

        /// <summary>
        /// Tax is worked out as the gross minus the rounded net, so net plus tax always equals the
        /// gross exactly.
        /// </summary>
        private int CreateInterestOrder(int customerNo, decimal amount, DateTime interestDate, int taxId)
        {
            var taxRate = _taxModel.GetTaxRateByTaxId(taxId);
            var netAmount = GetProductNetAmount(amount, taxRate);
            var taxAmount = GetProductTaxAmount(amount, taxRate);

            int customerId = _customersModel.GetActiveCustomerIdByCustomerNo(customerNo);

            // The default order type comes from config; .Value throws if it is not set.
            var orderTypeId = _config.FinanceReconciliationInterestDefaultOrderTypeId;

            return _ordersModel.CreateOrderForReconciliationInterest("Interest earned from reconciliation.", customerId, orderTypeId.Value, netAmount, taxAmount, amount, interestDate);
        }

        private int CreateFeesPurchase(int supplierId, decimal amount, DateTime feesDate, decimal taxRate)
        {
            var purchaseTypeId = _config.FinanceReconciliationBankFeesDefaultPurchaseTypeId;
            // Example: 12.00 at a rate of 20 gives 12 / 1.2 = 10.00, so totalTax is 2.00.
            var totalTax = amount - Maths.Round(amount / (1 + (taxRate / 100)));

            return _purchasesModel.CreatePurchaseForReconciliationFees("Account fees from reconciliation.", supplierId, purchaseTypeId.Value, feesDate, totalTax);
        }

        private decimal GetProductNetAmount(decimal grossPrice, decimal taxRate)
        {
            // The rate is converted to double for the Maths call, and the result is rounded with
            // Maths.Round.
            return Maths.Round(Maths.IncTaxPriceLessTax(grossPrice, Convert.ToDouble(taxRate)));
        }

        private decimal GetProductTaxAmount(decimal grossPrice, decimal taxRate)
        {
            var netAmount = GetProductNetAmount(grossPrice, taxRate);
            return grossPrice - netAmount;
        }

        private void AddProductToOrder(int? interestProductSku, int orderNumber, decimal grossPrice, int taxId)
        {
            var taxRate = _taxModel.GetTaxRateByTaxId(taxId);
            // The line price is the unrounded net from IncTaxPriceLessTax, while the order header
            // in CreateInterestOrder uses the rounded net. The line is added with Delivered
            // status.
            var price = Maths.IncTaxPriceLessTax(grossPrice, Convert.ToDouble(taxRate));

            _ordersModel.AddOrderDetailToOrder(
                interestProductSku.Value,
                orderNumber,
                1,
                price,
                0.00m,
                taxId,
                taxRate,
                (int)Pelviria.Shared.Orders.OrderDetailStatus.Delivered,
                "Auto generated during account reconciliation.");
        }

        private void AddProductToPurchase(int feesProductSku, int purchaseNo, int taxId, decimal grossAmount)
        {
            var taxRate = _taxModel.GetTaxRateByTaxId(taxId);
            // Unlike the order line, the purchase line uses the rounded net.
            var netAmount = GetProductNetAmount(grossAmount, taxRate);

            _purchasesModel.AddPurchaseDetailToPurchase(purchaseNo, feesProductSku, "Auto generated during account reconciliation.", taxId, taxRate, netAmount);
        }

        private int MakePaymentForInterest(int accountId, int orderNo, decimal amount, DateTime datePaid)
        {
            // The amount goes in the slot before the zero, the payment's money-in side that
            // UpdateInterest later overwrites as MoneyIn.
            return _paymentsModel.AddPayment(
                accountId,
                "",
                (int)Enums.Payment.PaymentMethodLookup.Other,
                -1,
                false,
                (int)Enums.Payment.PaymentTypeLookup.CustomerPayment,
                orderNo,
                "Account interest receipt recorded during reconciliation",
                amount,
                0,
                true,
                null,
                datePaid);
        }

        private int MakePaymentForFees(int accountId, int purchaseNo, decimal amount, DateTime datePaid)
        {
            // Here the zero comes first and the amount second, the money-out side that UpdateFees
            // overwrites as MoneyOut.
            return _paymentsModel.AddPayment(
                accountId,
                "",
                (int)Enums.Payment.PaymentMethodLookup.Other,
                -1,
                false,
                (int)Enums.Payment.PaymentTypeLookup.SupplierPayment,
                purchaseNo,
                "Account fees payment recorded during reconciliation",
                0,
                amount,
                true,
                null,
                datePaid);
        }

        /// <summary>
        /// Does nothing if the payment no longer exists. The payment is saved first; its OurRef is
        /// then converted to the order number, and the order and its detail are updated to match.
        /// </summary>
        public void UpdateInterest(int paymentId, decimal amount, DateTime date)
        {
            var payment = _paymentsModel.GetPayment(paymentId);
            if (payment == null)
            {
                return;
            }
            payment.MoneyIn = amount;
            payment.PaymentDate = date;
            _paymentsModel.AddOrUpdate(payment);

            var order = _ordersModel.GetOrder(Convert.ToInt32(payment.OurRef));
            OrderDetail orderDetail = _ordersModel.GetOrderDetail(order.OrderNo);

            // Unlike AddProductToOrder, this stores the rounded net as the unit price, and tax is
            // again gross minus net, so the totals add up to the amount.
            var netAmount = Maths.Round(Maths.IncTaxPriceLessTax(amount, orderDetail.TaxRate));
            var taxAmount = amount - netAmount;

            orderDetail.UnitPrice = netAmount;

            _ordersModel.UpdateOrderDetail(orderDetail);

            // All four order dates are moved to the new payment date so they stay in step.
            order.DateInvoiced = payment.PaymentDate;
            order.DateOrdered = payment.PaymentDate;
            order.DatePaid = payment.PaymentDate;
            order.DatePlaced = payment.PaymentDate;
            order.NetTotal = netAmount;
            order.TaxTotal = taxAmount;
            order.GrossTotal = amount;

            _ordersModel.UpdateOrder(order);
        }

        /// <summary>
        /// Does nothing if the payment no longer exists. Otherwise it updates MoneyOut and the
        /// date, then finds the purchase through OurRef and reprices its detail.
        /// </summary>
        public void UpdateFees(int paymentId, decimal amount, DateTime date)
        {
            var payment = _paymentsModel.GetPayment(paymentId);
            if (payment == null)
            {
                return;
            }
            payment.MoneyOut = amount;
            payment.PaymentDate = date;
            _paymentsModel.AddOrUpdate(payment);

            var purchase = _purchasesModel.GetPurchase(Convert.ToInt32(payment.OurRef));
            PurchaseDetail purchaseDetail = _purchasesModel.GetPurchaseDetail(purchase.PurchaseId);

            // A null VatRate is treated as a rate of 0.
            var netAmount = GetProductNetAmount(amount, Convert.ToDecimal(purchaseDetail.VatRate.GetValueOrDefault()));
            purchaseDetail.PriceEach = netAmount;
            _purchasesModel.UpdatePurchaseDetail(purchaseDetail);

            purchase.DateInvoiced = payment.PaymentDate;
            purchase.DateOrdered = payment.PaymentDate;
            purchase.DatePaid = payment.PaymentDate;
            purchase.DateCreated = payment.PaymentDate;

            _purchasesModel.UpdatePurchase(purchase);
        }

        /// <summary>
        /// Undoes both entries of a reconciliation. The interest order is set to cancelled, the
        /// fees purchase is set back to InProgress, and both links on the reconciliation are
        /// cleared. The reconciliation is saved before the payments are deleted, so it never points
        /// at a deleted payment.
        /// </summary>
        public void CancelInterestAndFees(int reconciliationId)
        {
            var reconciliation = _reconciliationModel.Get(reconciliationId);

            Payment interestPayment = null;
            Payment feesPayment = null;

            // The two links are handled independently, so either one can be cancelled alone.
            if (reconciliation.InterestPaymentId != null)
            {
                var interestPaymentId = _paymentsModel.GetPayment(reconciliation.InterestPaymentId.Value);

                // A null or zero OurRef fails this lifted comparison, so no order is changed, but
                // the payment is still deleted below.
                if (interestPaymentId.OurRef > 0)
                {
                    var interestOrderId = _ordersModel.GetOrder(interestPaymentId.OurRef.GetValueOrDefault());
                    interestOrderId.StatusId = (int)Pelviria.Shared.Orders.OrderStatusesSystemReserved.Cancelled;
                    _ordersModel.UpdateOrder(interestOrderId);
                }

                interestPayment = interestPaymentId;

                reconciliation.InterestPaymentId = null;
            }

            if (reconciliation.BankFeesPaymentId != null)
            {
                var feesPaymentId = _paymentsModel.GetPayment(reconciliation.BankFeesPaymentId.Value);

                if (feesPaymentId.OurRef > 0)
                {
                    var feesPurchaseId = _purchasesModel.GetPurchase(feesPaymentId.OurRef.GetValueOrDefault());
                    feesPurchaseId.PurchaseStatusId = (int)Pelviria.Shared.Purchases.PurchaseStatus.InProgress;
                    _purchasesModel.UpdatePurchase(feesPurchaseId);
                }

                feesPayment = feesPaymentId;

                reconciliation.BankFeesPaymentId = null;
            }

            // When neither link was set, nothing is saved or deleted.
            if (interestPayment != null || feesPayment != null)
            {
                _reconciliationModel.Update(reconciliation);
            }

            if (interestPayment != null)
            {
                _paymentsModel.DeletePayment(interestPayment);
            }

            if (feesPayment != null)
            {
                _paymentsModel.DeletePayment(feesPayment);
            }
        }
    }
}
