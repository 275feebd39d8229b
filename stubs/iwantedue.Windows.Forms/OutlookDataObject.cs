// Stand-in for the outside OutlookDataObject class (namespace iwantedue.Windows.Forms), written from its caller in
// 017 (pasting mail attachments into the document browser). It wraps a clipboard data object that holds virtual
// files: "FileGroupDescriptorW" gives their names, read from the descriptor block, and "FileContents" gives their
// contents, one stream per file, asked of the OLE data object by index. Any other format is the wrapped object's.
using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;
using ComDataObject = System.Runtime.InteropServices.ComTypes.IDataObject;
using ComTypes = System.Runtime.InteropServices.ComTypes;

namespace iwantedue.Windows.Forms
{
    /// <summary>
    /// This stub offers only GetData. The outside class implements the WinForms IDataObject with
    /// its other members as well.
    /// </summary>
    public class OutlookDataObject
    {
        private const int DescriptorSize = 592;      // one FILEDESCRIPTORW
        private const int FileNameOffset = 72;       // cFileName within it
        private const int FileNameChars = 260;

        private readonly IDataObject _data;

        public OutlookDataObject(IDataObject underlyingDataObject)
        {
            _data = underlyingDataObject;
        }

        /// <summary>
        /// Only the Unicode "FileGroupDescriptorW" format gives names here. In this stub,
        /// "FileGroupDescriptor" falls through to the wrapped object's raw stream, unlike the
        /// outside class, which turns either descriptor format into a string array.
        /// </summary>
        public object GetData(string format)
        {
            switch (format)
            {
                case "FileGroupDescriptorW":
                    return FileNames();
                case "FileContents":
                    return FileContents(FileNames().Length);
                default:
                    return _data.GetData(format);
            }
        }

        private string[] FileNames()
        {
            var block = ((MemoryStream)_data.GetData("FileGroupDescriptorW")).ToArray();
            int count = BitConverter.ToInt32(block, 0);
            var names = new string[count];
            for (int i = 0; i < count; i++)
            {
                string name = Encoding.Unicode.GetString(block, 4 + i * DescriptorSize + FileNameOffset, FileNameChars * 2);
                int end = name.IndexOf('\0');
                names[i] = end >= 0 ? name.Substring(0, end) : name;
            }
            return names;
        }

        private MemoryStream[] FileContents(int count)
        {
            var streams = new MemoryStream[count];
            if (!(_data is ComDataObject com))
            {
                // Without OLE only the first file's contents can be had.
                if (count > 0) streams[0] = (MemoryStream)_data.GetData("FileContents");
                return streams;
            }
            for (int i = 0; i < count; i++)
            {
                var format = new ComTypes.FORMATETC
                {
                    cfFormat = (short)DataFormats.GetFormat("FileContents").Id,
                    dwAspect = ComTypes.DVASPECT.DVASPECT_CONTENT,
                    lindex = i,
                    ptd = IntPtr.Zero,
                    tymed = ComTypes.TYMED.TYMED_ISTREAM | ComTypes.TYMED.TYMED_HGLOBAL
                };
                com.GetData(ref format, out ComTypes.STGMEDIUM medium);
                try
                {
                    streams[i] = medium.tymed == ComTypes.TYMED.TYMED_ISTREAM ? ReadStream(medium.unionmember) : ReadGlobal(medium.unionmember);
                }
                finally
                {
                    ReleaseStgMedium(ref medium);
                }
            }
            return streams;
        }

        private static MemoryStream ReadStream(IntPtr pointer)
        {
            var stream = (ComTypes.IStream)Marshal.GetObjectForIUnknown(pointer);
            stream.Stat(out ComTypes.STATSTG stat, 1);          // STATFLAG_NONAME
            var result = new MemoryStream();
            var buffer = new byte[81920];
            IntPtr read = Marshal.AllocHGlobal(sizeof(int));
            try
            {
                while (result.Length < stat.cbSize)
                {
                    stream.Read(buffer, buffer.Length, read);
                    int n = Marshal.ReadInt32(read);
                    if (n <= 0) break;
                    result.Write(buffer, 0, n);
                }
            }
            finally
            {
                Marshal.FreeHGlobal(read);
                Marshal.ReleaseComObject(stream);
            }
            result.Position = 0;
            return result;
        }

        private static MemoryStream ReadGlobal(IntPtr handle)
        {
            var size = (int)GlobalSize(handle);
            var bytes = new byte[size];
            Marshal.Copy(GlobalLock(handle), bytes, 0, size);
            GlobalUnlock(handle);
            return new MemoryStream(bytes);
        }

        [DllImport("kernel32.dll")] private static extern IntPtr GlobalLock(IntPtr hMem);
        [DllImport("kernel32.dll")] private static extern bool GlobalUnlock(IntPtr hMem);
        [DllImport("kernel32.dll")] private static extern UIntPtr GlobalSize(IntPtr hMem);
        [DllImport("ole32.dll")] private static extern void ReleaseStgMedium(ref ComTypes.STGMEDIUM pmedium);
    }
}
