/*
 * Declares COM interop types for a reporting library and a data-source interface. Members of
 * ExportFormat and Section are matched to the COM object by dispatch ID rather than by name.
 * DataSource is matched by vtable slot. Their InternalCall and Runtime attributes leave the C#
 * declarations without bodies, so each call is forwarded by the runtime to the underlying COM
 * object. Strings cross the boundary as BSTRs through the MarshalAs attributes.
 */
namespace MSDataReportLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The CoClass attribute lets code write new ExportFormats(), which the compiler turns into
    /// creating an ExportFormatsClass instance exposed through this interface.
    /// </summary>
    [ComImport, Guid("21D93912-CB0F-11D0-84AC-00A0C90DC8A9"), CoClass(typeof(ExportFormatsClass))]
    public interface ExportFormats : IExportFormats
    {
    }

    [ComImport, TypeLibType((short) 0x10c0), Guid("21D93911-CB0F-11D0-84AC-00A0C90DC8A9")]
    public interface ExportFormat
    {
        /// <summary>
        /// Each property's getter and setter carry the same DispId as the property, so changing one
        /// number without the others would break the COM binding.
        /// </summary>
        [DispId(0x1f)]
        string Key { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1f)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(0x20)]
        ExportFormatTypeConstants FormatType { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x20)] get; }

        [DispId(0x21)]
        string FileFormatString { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x21)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x21)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(0x22)]
        string FileFilter { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x22)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x22)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
    }

    [Guid("1003A2CA-9B35-11D0-848D-00A0C90DC8A9")]
    public enum ExportFormatTypeConstants
    {
        rptFmtHTML = 0,
        rptFmtText = 1,
        rptFmtUnicodeHTML_UTF8 = 3,
        /// <summary>
        /// The numeric values, not the declaration order, are what COM sees, so this member is 2
        /// although it is listed last.
        /// </summary>
        rptFmtUnicodeText = 2
    }

    [ComImport, TypeLibType((short) 0x10c0), Guid("4A030281-02AF-11D1-8D9D-00A0C90FFFC2")]
    public interface Section
    {
        [DispId(0)]
        string Name { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(1)]
        int Height { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)] [param: In] set; }

        [DispId(2)]
        bool Visible { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)] [param: In] set; }
    }
}

namespace msdatasrc
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Being IUnknown-based, calls bind by vtable slot, so these three methods must keep their
    /// declared order.
    /// </summary>
    [ComImport, Guid("7C0FFAB3-CD84-11D0-949A-00A0C91110ED"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface DataSource
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        object getDataMember([In, MarshalAs(UnmanagedType.BStr)] string bstrDM, [In] ref Guid riid);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string getDataMemberName([In] int lIndex);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int getDataMemberCount();
    }
}
