/*
 * Maps a nullable payment plan id to a dictionary of instalments with integer keys and string
 * values.
 */
using System.Collections.Generic;

namespace Pelviria.Pro.WPF.Classes.Finance
{
    public interface IPaymentPlansMenuGetter
    {
        Dictionary<int, string> GetInstalments(int? paymentPlanId);
    }
}
