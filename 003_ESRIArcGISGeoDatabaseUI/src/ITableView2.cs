/*
 * Declares an IUnknown-based COM interface that sets a query filter, a selection set, a selection
 * action and an ITableViewCallback on a table view, plus a Show method with the same signature as
 * ITableView's.
 */
namespace ESRI.ArcGIS.GeoDatabaseUI
{
    using ESRI.ArcGIS.Display;
    using ESRI.ArcGIS.Geodatabase;
    using ESRI.ArcGIS.Geometry;
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Only SelectionSet can be read back; QueryFilter, TableSelectionAction and Callback are
    /// set-only, so their values cannot be retrieved through this interface.
    /// </summary>
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComImport, TypeLibType(TypeLibTypeFlags.FOleAutomation), Guid("b68cffcb-a325-4bd0-ba35-33a51012b025")]
    public interface ITableView2
    {
        [DispId(0x60010001)]
        IQueryFilter QueryFilter { [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(0x60010002)]
        ISelectionSet SelectionSet { [return: MarshalAs(UnmanagedType.Interface)] get; [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(0x60010004)]
        esriTableSelectionActions TableSelectionAction { [param: In] set; }
        [DispId(0x60010007)]
        ITableViewCallback Callback { [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        /// <summary>
        /// Show comes after the property accessors here, so its vtable slot differs from
        /// ITableView's even though the signature matches.
        /// </summary>
        void Show([In, ComAliasName("ESRI.ArcGIS.esriSystem.OLE_HANDLE")] int parentHWnd, [In] ref tagRECT initialExtent, [In] bool initiallyVisible);
    }
}
