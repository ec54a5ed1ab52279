/*
 * Declares an IUnknown-based COM interface through which a caller hands a native object a table,
 * an expression, its label and an ITableDataCallback, and reads a query filter back.
 */
namespace ESRI.ArcGIS.GeoDatabaseUI
{
    using ESRI.ArcGIS;
    using ESRI.ArcGIS.Display;
    using ESRI.ArcGIS.esriSystem;
    using ESRI.ArcGIS.Framework;
    using ESRI.ArcGIS.Geodatabase;
    using ESRI.ArcGIS.Geometry;
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Because the interface is IUnknown-based, calls bind by vtable slot in declaration order, so
    /// its members must keep this order.
    /// </summary>
    [Guid("813c9eec-5d9d-40c8-918c-6725a73eef10"), ComImport, TypeLibType(TypeLibTypeFlags.FOleAutomation), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IQueryPropertyPage2
    {
        [DispId(0x60010000)]
        string ExpressionLabel { [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x60010001)]
        ITable Table { [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(0x60010002)]
        string Expression { [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// QueryFilter is the only readable member; the other four properties are set-only, so
        /// values flow in through setters and only the filter flows back out.
        /// </summary>
        [DispId(0x60010003)]
        IQueryFilter QueryFilter { [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x60010004)]
        ESRI.ArcGIS.GeoDatabaseUI.ITableDataCallback Callback { [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        void FreeCursors();
    }
}
