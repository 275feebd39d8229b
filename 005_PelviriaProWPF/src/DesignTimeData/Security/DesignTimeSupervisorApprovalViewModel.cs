/*
 * Design-time supervisor approval model whose PermissionDescription is a short phrase with a space
 * at each end.
 */
using Pelviria.Pro.WPF.ViewModels.Security;

namespace Pelviria.Pro.WPF.DesignTimeData.Security
{
    // ReSharper disable once UnusedMember.Global
    public class DesignTimeSupervisorApprovalViewModel : SupervisorApprovalViewModel
    {
        public DesignTimeSupervisorApprovalViewModel()
        {
            PermissionDescription = " return a product. ";

        }
    }
}
