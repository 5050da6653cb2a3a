/*
 * Declares the managed interop surface for a COM report object: a creatable export-format
 * collection, the dual interfaces for the report, its sections and its error object, and the
 * string constants and enums passed as arguments. Every member is extern with InternalCall and the
 * Runtime code type, so each call goes through the runtime callable wrapper to the COM object
 * rather than to a managed body. A caller reads or replaces the report's ExportFormats collection,
 * fills it with Add or Insert, and passes a format index or key to ExportReport. The DispId on
 * each member is the identifier used for late-bound IDispatch calls.
 */
namespace MSDataReportLib
{
    using System;
    using System.Collections;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Because this is a ComImport coclass, new ExportFormatsClass() creates the COM object named
    /// by the Guid. ClassInterfaceType.None means no class interface is generated, so callers reach
    /// its members through the interfaces it lists.
    /// </summary>
    [ComImport, ClassInterface(ClassInterfaceType.None), TypeLibType((short) 2), Guid("21D93913-CB0F-11D0-84AC-00A0C90DC8A9")]
    public class ExportFormatsClass : IExportFormats, ExportFormats, IEnumerable
    {
        /// <summary>
        /// DispId -4 is the standard DISPID_NEWENUM slot. The custom marshaler wraps the returned
        /// COM enumerator in an IEnumerator so foreach works. TypeLibFunc 0x40 marks the function
        /// hidden in the type library.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc((short) 0x40), DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        public virtual extern IEnumerator GetEnumerator();
        /// <summary>
        /// The strings go across as BSTRs, and Template as a VARIANT. If a C# caller omits
        /// Template, Type.Missing is sent, which COM receives as a missing-parameter variant. The
        /// result is the new ExportFormat interface.
        /// </summary>
        [DispId(0x1f)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern ExportFormat Add([In, MarshalAs(UnmanagedType.BStr)] string Key, [In] ExportFormatTypeConstants FormatType, [In, MarshalAs(UnmanagedType.BStr)] string FileFormatString, [In, MarshalAs(UnmanagedType.BStr)] string FileFilter, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Template);
        /// <summary>
        /// Key is marshaled as a VARIANT, so the runtime type of the value passed, such as a string
        /// or a boxed int, decides what the COM side receives.
        /// </summary>
        [DispId(0x23)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Remove([In, MarshalAs(UnmanagedType.Struct)] object Key);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x26)]
        public virtual extern void Clear();
        /// <summary>
        /// Unlike Add, which builds a format from strings, Insert hands over an ExportFormat
        /// interface pointer the caller already holds.
        /// </summary>
        [DispId(0x2c)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Insert([In, MarshalAs(UnmanagedType.Interface)] ExportFormat Format);
    }

    /// <summary>
    /// An abstract class with only const members works as a namespace for the format keys. C#
    /// callers get each literal inlined at compile time, so changing a value here requires
    /// recompiling them.
    /// </summary>
    [Guid("4956CD41-CB02-11D0-84AC-00A0C90DC8A9")]
    public abstract class ExportKeyConstants
    {
        /// <summary>
        /// The MarshalAs attribute only records metadata on the field; it does not change the
        /// string C# code sees.
        /// </summary>
        [MarshalAs(UnmanagedType.LPStr)]
        public const string rptKeyHTML = "key_def_HTML";
        [MarshalAs(UnmanagedType.LPStr)]
        public const string rptKeyText = "key_def_Text";
        [MarshalAs(UnmanagedType.LPStr)]
        public const string rptKeyUnicodeHTML_UTF8 = "key_def_UnicodeHTML_UTF8";
        [MarshalAs(UnmanagedType.LPStr)]
        public const string rptKeyUnicodeText = "key_def_UnicodeText";
    }

    /// <summary>
    /// Both values are HTML comments, so they stay invisible when the page is rendered in a
    /// browser.
    /// </summary>
    [Guid("4956CD40-CB02-11D0-84AC-00A0C90DC8A9")]
    public abstract class ExportTagConstants
    {
        [MarshalAs(UnmanagedType.LPStr)]
        public const string rptTagBody = "<!--MSDBRPT_Template_Body-->";
        [MarshalAs(UnmanagedType.LPStr)]
        public const string rptTagTitle = "<!--MSDBRPT_Template_Title-->";
    }

    /// <summary>
    /// The members are written out of numeric order. Only the numbers cross COM, so reordering them
    /// is harmless, but renumbering them is not. Because rptFuncSum is 0, it is also
    /// default(FunctionTypeConstants).
    /// </summary>
    [Guid("9B1AA5F0-2B8A-11D1-8DA9-00A0C90FFFC2")]
    public enum FunctionTypeConstants
    {
        rptFuncAve = 1,
        rptFuncMax = 3,
        rptFuncMin = 2,
        rptFuncRCnt = 4,
        rptFuncSDEV = 6,
        rptFuncSERR = 7,
        rptFuncSum = 0,
        rptFuncVCnt = 5
    }

    /// <summary>
    /// TypeLibType 0x10c0 combines the dispatchable, nonextensible and dual flags, so calls can go
    /// through the vtable. For that reason the member order here must match the COM layout and must
    /// not be rearranged. The new keyword on GetEnumerator hides IEnumerable's method so the
    /// DISPID_NEWENUM slot is declared in this interface.
    /// </summary>
    [ComImport, Guid("21D93912-CB0F-11D0-84AC-00A0C90DC8A9"), TypeLibType((short) 0x10c0)]
    public interface IExportFormats : IEnumerable
    {
        [DispId(-4)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc((short) 0x40)]
        new IEnumerator GetEnumerator();
        [DispId(0x1f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ExportFormat Add([MarshalAs(UnmanagedType.BStr), In] string Key, [In] ExportFormatTypeConstants FormatType, [In, MarshalAs(UnmanagedType.BStr)] string FileFormatString, [MarshalAs(UnmanagedType.BStr), In] string FileFilter, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Template);
        [DispId(0x23)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Remove([MarshalAs(UnmanagedType.Struct), In] object Key);
        [DispId(0x26)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Clear();
        [DispId(0x2c)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Insert([In, MarshalAs(UnmanagedType.Interface)] ExportFormat Format);
    }

    /// <summary>
    /// rptSlantNWSE is 0, so it is the enum's default value.
    /// </summary>
    [Guid("1003A2C4-9B35-11D0-848D-00A0C90DC8A9")]
    public enum LineSlantConstants
    {
        rptSlantNESW = 1,
        rptSlantNWSE = 0
    }

    /// <summary>
    /// rptOrientDefault is 0, and the explicit portrait and landscape values are 1 and 2.
    /// </summary>
    [Guid("20A02E4E-8E90-4711-99CD-FA7F26329350")]
    public enum OrientationConstants
    {
        rptOrientDefault = 0,
        rptOrientLandscape = 2,
        rptOrientPortrait = 1
    }

    /// <summary>
    /// The values act as bit flags: rptPageBreakBeforeAndAfter (3) equals rptPageBreakBefore (1) OR
    /// rptPageBreakAfter (2).
    /// </summary>
    [Guid("1003A2C8-9B35-11D0-848D-00A0C90DC8A9")]
    public enum PageBreakConstants
    {
        rptPageBreakAfter = 2,
        rptPageBreakBefore = 1,
        rptPageBreakBeforeAndAfter = 3,
        rptPageBreakNone = 0
    }

    /// <summary>
    /// This is the type of the Range parameter of PrintReport and ExportReport, where it defaults
    /// to rptRangeAllPages (0). The PageFrom and PageTo arguments travel with it.
    /// </summary>
    [Guid("1003A2C9-9B35-11D0-848D-00A0C90DC8A9")]
    public enum PageRangeConstants
    {
        rptRangeAllPages = 0,
        rptRangeFromTo = 1
    }

    /// <summary>
    /// The numbering does not follow the member order; only the numeric value is sent to COM.
    /// </summary>
    [Guid("1003A2C6-9B35-11D0-848D-00A0C90DC8A9")]
    public enum PictureAlignmentConstants
    {
        rptPABottom = 5,
        rptPABottomLeft = 6,
        rptPABottomRight = 4,
        rptPACenter = 8,
        rptPALeft = 7,
        rptPARight = 3,
        rptPATop = 1,
        rptPATopLeft = 0,
        rptPATopRight = 2
    }

    /// <summary>
    /// DefaultMember("Description") together with DispId 0 (DISPID_VALUE) makes Description the
    /// value a late-bound caller gets when it reads the object itself. Every property here is
    /// get-only.
    /// </summary>
    [ComImport, TypeLibType((short) 0x10c0), DefaultMember("Description"), Guid("EB2AB020-D922-11D0-8D95-00A0C90FFFC2")]
    public interface RptError
    {
        [DispId(0)]
        string Description { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(1)]
        int ErrorNumber { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)] get; }

        [DispId(2)]
        string HelpFile { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)] [return: MarshalAs(UnmanagedType.BStr)] get; }

        [DispId(3)]
        int HelpContext { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)] get; }

        [DispId(4)]
        string Source { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(4)] [return: MarshalAs(UnmanagedType.BStr)] get; }
    }

    /// <summary>
    /// The indexer takes its Index argument as a VARIANT, so the runtime type of the key passed
    /// decides what COM receives. Count and GetEnumerator give the other two ways to walk the
    /// collection.
    /// </summary>
    [ComImport, Guid("4A030280-02AF-11D1-8D9D-00A0C90FFFC2"), TypeLibType((short) 0x10c0)]
    public interface Sections : IEnumerable
    {
        [DispId(0)]
        Section this[[In, MarshalAs(UnmanagedType.Struct)] object Index] { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1)]
        int Count { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)] get; }
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-4), TypeLibFunc((short) 0x40)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, CustomMarshalers, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
        new IEnumerator GetEnumerator();
    }

    /// <summary>
    /// rptShpRectangle is 0, the default value for a fresh variable of this type.
    /// </summary>
    [Guid("1003A2C2-9B35-11D0-848D-00A0C90DC8A9")]
    public enum ShapeConstants
    {
        rptShpCircle = 3,
        rptShpOval = 2,
        rptShpRectangle = 0,
        rptShpRoundedRectangle = 4,
        rptShpRoundedSquare = 5,
        rptShpSquare = 1
    }

    /// <summary>
    /// rptSizeClip is 0, the default value for a fresh variable of this type.
    /// </summary>
    [Guid("1003A2C5-9B35-11D0-848D-00A0C90DC8A9")]
    public enum SizeModeConstants
    {
        rptSizeClip = 0,
        rptSizeStretch = 1,
        rptSizeZoom = 2
    }

    /// <summary>
    /// TypeLibType 0x10d0 adds the hidden flag to the dual/dispatchable/nonextensible set. The four
    /// methods redeclared with new keep the same DispIds as in _DataReportOld, but they occupy
    /// slots in this interface's own layout.
    /// </summary>
    [ComImport, TypeLibType((short) 0x10d0), Guid("80793196-F254-4F97-91CD-91569367633F")]
    public interface _DataReport : _DataReportOld
    {
        /// <summary>
        /// PreserveSig stops the HRESULT from being turned into an exception, and the return type
        /// is void, so a failing call surfaces no error. DispId -552 is the standard
        /// DISPID_ABOUTBOX.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc((short) 0x40), DispId(-552)]
        new void AboutBox();
        /// <summary>
        /// Example: PrintReport(true, PageRangeConstants.rptRangeFromTo, 2, 5) sends two VT_I4
        /// variants for the page bounds. If only the defaults are used, ShowDialog is false, Range
        /// is rptRangeAllPages, and both bounds go as missing-parameter variants.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1a)]
        new int PrintReport([In, Optional, DefaultParameterValue(false)] bool ShowDialog, [In, DefaultParameterValue(PageRangeConstants.rptRangeAllPages), Optional] PageRangeConstants Range, [In, Optional, MarshalAs(UnmanagedType.Struct)] object PageFrom, [MarshalAs(UnmanagedType.Struct), In, Optional] object PageTo);
        /// <summary>
        /// FormatIndexOrKey and FileName are VARIANTs, so either can be left out or given a value
        /// of any type. Overwrite defaults to true and ShowDialog to false.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1c)]
        new int ExportReport([MarshalAs(UnmanagedType.Struct), In, Optional] object FormatIndexOrKey, [In, MarshalAs(UnmanagedType.Struct), Optional] object FileName, [Optional, In, DefaultParameterValue(true)] bool Overwrite, [In, DefaultParameterValue(false), Optional] bool ShowDialog, [In, Optional, DefaultParameterValue(PageRangeConstants.rptRangeAllPages)] PageRangeConstants Range, [In, Optional, MarshalAs(UnmanagedType.Struct)] object PageFrom, [In, Optional, MarshalAs(UnmanagedType.Struct)] object PageTo);
        /// <summary>
        /// DispId 40 is the decimal form of 0x28, and it matches the DispId Refresh has in
        /// _DataReportOld.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(40)]
        new void Refresh();
    }

    [ComImport, Guid("78E93844-85FD-11D0-8487-00A0C90DC8A9"), TypeLibType((short) 0x10d0)]
    public interface _DataReportOld
    {
        /// <summary>
        /// DispId -512 is the standard DISPID_FONT. The value is a stdole IFontDisp interface
        /// pointer, not a System.Drawing.Font.
        /// </summary>
        [DispId(-512), ComAliasName("stdole.IFontDisp")]
        stdole.IFontDisp Font
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-512)]
            [return: MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-512)]
            [param: In, MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")]
            set;
        }

        /// <summary>
        /// The data source is passed as an msdatasrc.DataSource interface pointer.
        /// </summary>
        [DispId(7)]
        msdatasrc.DataSource DataSource
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(7)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(7)]
            [param: In, MarshalAs(UnmanagedType.Interface)]
            set;
        }

        /// <summary>
        /// TypeLibFunc 4 marks both accessors as bindable. ComAliasName keeps the msdatasrc
        /// DataMember alias on what is marshaled as a plain BSTR.
        /// </summary>
        [DispId(0x18), ComAliasName("msdatasrc.DataMember")]
        string DataMember
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc((short) 4), DispId(0x18)]
            [return: MarshalAs(UnmanagedType.BStr), ComAliasName("msdatasrc.DataMember")]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc((short) 4), DispId(0x18)]
            [param: In, MarshalAs(UnmanagedType.BStr), ComAliasName("msdatasrc.DataMember")]
            set;
        }

        /// <summary>
        /// GridX, GridY, the four margins and ReportWidth are plain 32-bit integers. Their setters
        /// pass the value in, and any range check happens in the COM object.
        /// </summary>
        [DispId(8)]
        int GridX { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(8)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(8)] [param: In] set; }

        [DispId(9)]
        int GridY { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(9)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(9)] [param: In] set; }

        [DispId(10)]
        int LeftMargin { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(10)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(10)] [param: In] set; }

        [DispId(11)]
        int TopMargin { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(11)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(11)] [param: In] set; }

        [DispId(12)]
        int RightMargin { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(12)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(12)] [param: In] set; }

        [DispId(13)]
        int BottomMargin { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(13)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(13)] [param: In] set; }

        [DispId(0x15)]
        int ReportWidth { [DispId(0x15), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(0x15), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }

        [DispId(0x1d)]
        string Title
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1d)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1d)]
            [param: In, MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// The collection is both readable and settable, so a caller can swap in a separately
        /// created ExportFormatsClass instance.
        /// </summary>
        [DispId(0x20)]
        ExportFormats ExportFormats
        {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x20)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x20)]
            [param: In, MarshalAs(UnmanagedType.Interface)]
            set;
        }

        /// <summary>
        /// This is the base declaration; _DataReport repeats it with the same PreserveSig and
        /// hidden settings.
        /// </summary>
        [TypeLibFunc((short) 0x40), MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig, MethodCodeType=MethodCodeType.Runtime), DispId(-552)]
        void AboutBox();
        [DispId(0x1a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int PrintReport([Optional, In, DefaultParameterValue(false)] bool ShowDialog, [Optional, DefaultParameterValue(PageRangeConstants.rptRangeAllPages), In] PageRangeConstants Range, [Optional, MarshalAs(UnmanagedType.Struct), In] object PageFrom, [In, Optional, MarshalAs(UnmanagedType.Struct)] object PageTo);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1c)]
        int ExportReport([Optional, In, MarshalAs(UnmanagedType.Struct)] object FormatIndexOrKey, [MarshalAs(UnmanagedType.Struct), In, Optional] object FileName, [In, Optional, DefaultParameterValue(true)] bool Overwrite, [DefaultParameterValue(false), Optional, In] bool ShowDialog, [DefaultParameterValue(PageRangeConstants.rptRangeAllPages), Optional, In] PageRangeConstants Range, [In, Optional, MarshalAs(UnmanagedType.Struct)] object PageFrom, [In, Optional, MarshalAs(UnmanagedType.Struct)] object PageTo);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(40)]
        void Refresh();

        /// <summary>
        /// Sections is get-only and returns the collection interface declared above.
        /// </summary>
        [DispId(0x29)]
        Sections Sections { [DispId(0x29), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// TypeLibFunc 0x400 marks AsyncCount as non-browsable. It has a getter only.
        /// </summary>
        [DispId(0x2e)]
        int AsyncCount { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc((short) 0x400), DispId(0x2e)] get; }
    }
}
