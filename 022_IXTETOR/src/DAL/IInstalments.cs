/*
 * Contract for instalments: adding, updating and deleting them, listing those of a payment plan,
 * and reading one by id along with its index and whether it is the last.
 */
using IXTETOR.db;
using System.Collections.Generic;


namespace IXTETOR.DAL
{
    public interface IInstalments
    {
        int Add(Instalment instalment);
        void Update(Instalment instalment);
        void Delete(Instalment instalment);

        List<Instalment> Get(int paymentPlanId);

        Instalment GetInstalment(int instalmentId);

        int GetInstalmentIndex(int instalmentId);

        bool IsLastInstalment(int instalmentId);
    }
}
