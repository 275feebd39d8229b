/*
 * Registers a TrueType file that already sits in the Windows Fonts folder. AddFontResource loads
 * it into the session, a WM_FONTCHANGE broadcast tells open windows the font list changed, and
 * WriteProfileString adds the name-to-file entry in the fonts section.
 */
using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Threading.Tasks;

namespace BrisaTro.Classes
{
    public class FontInstaller
    {
        readonly int WM_FONTCHANGE = 0x001d; //0x001d = 029 dec
        readonly int HWND_BROADCAST = 0xffff;  //0xffff = 65535 dec

        [DllImport("kernel32.dll", EntryPoint = "WriteProfileStringA", SetLastError = true)]
        public static extern int WriteProfileString(string lpszSection, string lpszKeyName, string lpszString);

        [DllImport("gdi32.dll", EntryPoint = "AddFontResourceA", SetLastError = true)]
        public static extern int AddFontResource(string lpFileName);

        [DllImport("user32.dll", EntryPoint = "SendMessageTimeoutA", SetLastError = true)]
        public static extern IntPtr SendMessageTimeout(IntPtr hWnd,
            int Msg,
            UIntPtr wParam,
            IntPtr lParam, int fuFlags,
            int uTimeout,
            IntPtr lpdwResult);

        public async Task InstallFont(string fontName, string fontFileName, string windowsFontPath)
        {
            await Task.Run(() =>
            {
                AddFontResource(Path.Combine(windowsFontPath, fontFileName));
                // The 0x01 flag is SMTO_BLOCK, and 5000 is a per-window timeout in milliseconds,
                // so a hung window delays the broadcast without stopping it.
                SendMessageTimeout((IntPtr)HWND_BROADCAST, WM_FONTCHANGE, UIntPtr.Zero, IntPtr.Zero, 0x01, 5000, IntPtr.Zero);
                WriteProfileString("fonts", fontName + " (TrueType)", fontFileName);
            });
        }
    }
}
