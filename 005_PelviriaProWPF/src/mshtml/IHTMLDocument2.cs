/*
 * Declares a COM interop interface that is matched by GUID and made type-equivalent through
 * [TypeIdentifier]. It exposes only execCommand at DispId 1065, with optional showUI and value
 * arguments.
 */
using Pelviria.Pro.WPF.Views;
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;


namespace mshtml
{

    [ComImport]
    [Guid("332C4425-26CB-11D0-B483-00C04FD90119")]
    [TypeIdentifier]
    public interface IHTMLDocument2 : IHTMLDocument
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1065)]
        bool execCommand([MarshalAs(UnmanagedType.BStr), In] string cmdID, [DefaultParameterValue(false), In, Optional] bool showUI, [MarshalAs(UnmanagedType.Struct), In, Optional] object value);
    }
}
