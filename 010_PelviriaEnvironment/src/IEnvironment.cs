/*
 * Contract for host queries: server or remote session, persistent client id, window size, screens,
 * make and model.
 */
using System.Collections.Generic;
using System.Drawing;

namespace Pelviria.Environment
{
    public interface IEnvironment
    {
        bool IsWindowsServer();
        bool IsRemoteDesktop();
        string GetClientGuid();
        Size GetMainWindowSize();
        List<IScreen> GetClientScreens();
        string ComputerMake();
        string ComputerModel();
    }
}
