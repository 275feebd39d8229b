/*
 * Design-time connections collection that adds two sample connections, each with a company name, a
 * description and the Healthy status, so a view bound to it has rows to show in the designer.
 * Statuses comes from the static import on this line.
 */
using static IXTETOR.Server;
using Pelviria.Pro.WPF.Connections;

namespace Pelviria.Pro.WPF.DesignTimeData.Connections
{
    // ReSharper disable once UnusedMember.Global
    public class DesignTimeConnections : Pelviria.Pro.WPF.Connections.Connections
    {
        public DesignTimeConnections()
        {
            Add(new Connection()
            {
                CompanyName = "First Company Name",
                CompanyDescription = "The First Company",
                Status = Statuses.Healthy
            });

            Add(new Connection()
            {
                CompanyName = "Second Company Name",
                CompanyDescription = "The Second Company",
                Status = Statuses.Healthy
            });
        }
    }
}
