/*
 * Answers host queries through Windows itself: a shell API for server detection, Windows Forms for
 * session, window and monitor data, GDI for display scaling, and the registry for a client id
 * created once and then reused. Make and model come from the injected IWmi.
 */
using Microsoft.Win32;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace Pelviria.Environment
{
    public class SystemEnvironment : IEnvironment
    {
        private readonly IWmi _wmi;
        private const int OS_ANYSERVER = 29;

        [DllImport("shlwapi.dll", SetLastError = true, EntryPoint = "#437")]
        private static extern bool IsOS(int os);

        public SystemEnvironment(IWmi wmi)
        {
            _wmi = wmi;
        }

        public bool IsWindowsServer()
        {
            return IsOS(OS_ANYSERVER);
        }

        public bool IsRemoteDesktop()
        {
            return SystemInformation.TerminalServerSession;
        }

        /// <summary>
        /// Returns a GUID stored under the machine-wide key, creating the key and the value on
        /// first call so later calls return the same id.
        /// </summary>
        public string GetClientGuid()
        {
            // Opened writable so the same handle can store a new value below.
            var registryKey = Registry.LocalMachine.OpenSubKey(@"Software\Pelviria\V4.x\", true);
            if (registryKey == null)
            {
                registryKey = Registry.LocalMachine.CreateSubKey(@"Software\Pelviria\V4.x\");
            }

            var value = registryKey.GetValue("ClientGuid");

            // Missing value: generate, persist as a string, and return it.
            if (value == null)
            {
                var newGuid = Guid.NewGuid().ToString();
                registryKey.SetValue("ClientGuid", newGuid, RegistryValueKind.String);
                return newGuid;
            }

            return value.ToString();
        }

        public Size GetMainWindowSize()
        {
            // With no open forms this returns 0 by 0 instead of failing on the index below.
            if (Application.OpenForms.Count == 0)
            {
                return new Size(0, 0);
            }

            var form = Application.OpenForms[0];

            return new Size(form.Width, form.Height);
        }

        public List<IScreen> GetClientScreens()
        {
            var screens = new List<IScreen>();

            foreach (var screen in System.Windows.Forms.Screen.AllScreens)
            {
                // Width is Right minus Left, e.g. 1920 - 0 = 1920; every entry gets the same
                // desktop-wide scaling value.
                screens.Add(new Screen
                    {
                        Width = screen.Bounds.Right - screen.Bounds.Left,
                        Height = screen.Bounds.Bottom - screen.Bounds.Top,
                        ColourDepth = screen.BitsPerPixel,
                        ScreenScalingFactor = GetScreenScaling()
                    });
            }

            return screens;
        }

        [DllImport("gdi32.dll")]
        private static extern int GetDeviceCaps(IntPtr hdc, int nIndex);

        /// <summary>
        /// Reads the desktop DC's vertical logical DPI and divides by 96, the 100% baseline; e.g.
        /// 144 / 96 = 1.5.
        /// </summary>
        private decimal GetScreenScaling()
        {
            var g = System.Drawing.Graphics.FromHwnd(IntPtr.Zero);
            var desktop = g.GetHdc();
            var logicalScreenHeight = GetDeviceCaps(desktop, (int)DeviceCap.VERTRES);
            var physicalScreenHeight = GetDeviceCaps(desktop, (int)DeviceCap.DESKTOPVERTRES);
            var screenScalingFactor = GetDeviceCaps(desktop, (int)DeviceCap.LOGPIXELSY);
            return (decimal)(screenScalingFactor / 96f);
        }

        public enum DeviceCap
        {
            /*
            http://pinvoke.net/default.aspx/gdi32/GetDeviceCaps.html
             */
            VERTRES = 10,
            DESKTOPVERTRES = 117,
            LOGPIXELSY = 90
        }

        /// <summary>
        /// Make and model are delegated to the injected IWmi.
        /// </summary>
        public string ComputerMake()
        {
            return _wmi.GetComputerMake();
        }

        public string ComputerModel()
        {
            return _wmi.GetComputerModel();
        }
    }
}
