/*
 * Declares local COM definitions for the Excel workbook, sheet collection, worksheet and range, so
 * the runtime can treat them as the interop types that share their GUIDs. Data flows from a
 * workbook's Sheets or Worksheets collection to an item, which comes back as a plain IDispatch
 * object and must be cast to _Worksheet. The worksheet's Cells property or Range indexer then
 * yields a Range, whose default indexer or Value2 reads and writes values. Every call crosses COM,
 * and each member is dispatched by the DispId on its attribute.
 */
namespace Microsoft.Office.Interop.Excel
{
    using System;
    using System.Collections;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("00020846-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsDual), TypeIdentifier]
    public interface Range : IEnumerable
    {
        #region _Default property implementation
        /// <summary>
        /// Row and column are marshalled as VARIANTs and both are optional, so a caller may omit
        /// either one.
        /// </summary>
        [IndexerName("_Default"), DispId(0)]
        object this[[In, Optional, MarshalAs(UnmanagedType.Struct)] object RowIndex, [In, Optional, MarshalAs(UnmanagedType.Struct)] object ColumnIndex]
        {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0)]
            [return: MarshalAs(UnmanagedType.Struct)]
            get;
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0)]
            [param: In, Optional, MarshalAs(UnmanagedType.Struct)]
            set;
        }
        #endregion

        #region Value2 property implementation
        /// <summary>
        /// Value2 reads and writes the range's value as a VARIANT, with the same marshalling as the
        /// default indexer.
        /// </summary>
        [DispId(0x56c)]
        object Value2
        {
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x56c)]
            [return: MarshalAs(UnmanagedType.Struct)]
            get;
            [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x56c)]
            [param: In, MarshalAs(UnmanagedType.Struct)]
            set;
        }
        #endregion
    }

    [ComImport, Guid("000208D7-0000-0000-C000-000000000046"), TypeIdentifier]
    public interface Sheets : IEnumerable
    {
        #region Count property implementation
        [DispId(0x76)]
        int Count
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x76)]
            get;
        }
        #endregion

        #region Item property implementation
        /// <summary>
        /// The index is passed as a VARIANT, so it may be a number or a sheet name; the result is
        /// IDispatch and needs a cast.
        /// </summary>
        [DispId(170)]
        object this[[In, MarshalAs(UnmanagedType.Struct)] object Index]
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(170)]
            [return: MarshalAs(UnmanagedType.IDispatch)]
            get;
        }
        #endregion
    }

    [ComImport, Guid("000208DA-0000-0000-C000-000000000046"), TypeIdentifier]
    public interface _Workbook
    {
        /// <summary>
        /// LCIDConversion(3) makes the runtime insert a locale ID as the fourth unmanaged argument,
        /// after the three declared parameters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), LCIDConversion(3), DispId(0x115)]
        void Close([In, Optional, MarshalAs(UnmanagedType.Struct)] object SaveChanges, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Filename, [In, Optional, MarshalAs(UnmanagedType.Struct)] object RouteWorkbook);

        [DispId(0x1e5)]
        Sheets Sheets
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x1e5)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(0x1ee)]
        Sheets Worksheets
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x1ee)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// LCIDConversion(12) puts the locale ID after all twelve declared parameters; omitting
        /// AccessMode sends xlNoChange, which is 1.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), LCIDConversion(12), DispId(0x785)]
        void SaveAs([In, Optional, MarshalAs(UnmanagedType.Struct)] object Filename, [In, Optional, MarshalAs(UnmanagedType.Struct)] object FileFormat, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Password, [In, Optional, MarshalAs(UnmanagedType.Struct)] object WriteResPassword, [In, Optional, MarshalAs(UnmanagedType.Struct)] object ReadOnlyRecommended, [In, Optional, MarshalAs(UnmanagedType.Struct)] object CreateBackup, [In, Optional, DefaultParameterValue(XlSaveAsAccessMode.xlNoChange)] XlSaveAsAccessMode AccessMode, [In, Optional, MarshalAs(UnmanagedType.Struct)] object ConflictResolution, [In, Optional, MarshalAs(UnmanagedType.Struct)] object AddToMru, [In, Optional, MarshalAs(UnmanagedType.Struct)] object TextCodepage, [In, Optional, MarshalAs(UnmanagedType.Struct)] object TextVisualLayout, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Local);
    }

    [ComImport, Guid("000208D8-0000-0000-C000-000000000046"), TypeIdentifier]
    public interface _Worksheet
    {
        #region Cells property implementation
        [DispId(0xee)]
        Range Cells
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0xee)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        #endregion

        #region Range[] property implementation
        /// <summary>
        /// Cell1 is required and Cell2 is optional, so a single address or a pair of corners
        /// selects the range.
        /// </summary>
        [IndexerName("Range"), DispId(0xc5)]
        Range this[[In, MarshalAs(UnmanagedType.Struct)] object Cell1, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Cell2]
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0xc5)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        #endregion
    }

    /// <summary>
    /// SaveAs's AccessMode; only xlNoChange is used.
    /// </summary>
    [TypeIdentifier("00020813-0000-0000-C000-000000000046", "Microsoft.Office.Interop.Excel.XlSaveAsAccessMode")]
    public enum XlSaveAsAccessMode
    {
        /// <summary>
        /// The value must match the numeric constant Excel expects, because it is passed straight
        /// through the COM call.
        /// </summary>
        xlNoChange = 1
    }
}
