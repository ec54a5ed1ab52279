/*
 * Declares an IUnknown-based COM interface that repeats the nine ITableControl2 methods in order
 * and adds three more: cell colours and font, placement of the next inserted row, and running a
 * table-view option.
 */
namespace ESRI.ArcGIS.GeoDatabaseUI
{
    using ESRI.ArcGIS.Display;
    using ESRI.ArcGIS.esriSystem;
    using ESRI.ArcGIS.Geodatabase;
    using ESRI.ArcGIS.Geometry;
    using stdole;
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The repeated methods fill the first nine vtable slots, so inserting or reordering any member
    /// would shift every later call onto the wrong slot.
    /// </summary>
    [ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("1e5471d9-7f04-4479-97ab-576a12a7cb9c"), TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    public interface ITableControl3
    {
        void EditChanged();
        void RemoveAndReloadCache();
        void UpdateSelection([MarshalAs(UnmanagedType.Interface)] ISelectionSet pSelection);
        void DrawSelectedShapes([In, MarshalAs(UnmanagedType.Interface)] IDisplay pDisplay);
        void RereadFIDs([MarshalAs(UnmanagedType.Interface)] ISelectionSet pSelection);
        void SetCurrentRow([In] bool isOid, [In] int rowNumber);
        int GetCurrentRow([In] bool isOid);
        void Redraw();
        void ReadToEndOfTable();
        /// <summary>
        /// SetCellFont identifies a cell by object id and field name; both colours pass as IColor,
        /// and the font passes as stdole.IFont rather than the IFontDisp used by
        /// ITableCharacteristics.
        /// </summary>
        void SetCellFont([In] int oid, [In, MarshalAs(UnmanagedType.BStr)] string fieldName, [In, MarshalAs(UnmanagedType.Interface)] IColor pCellColor, [In, MarshalAs(UnmanagedType.Interface)] stdole.IFont pTextFont, [In, MarshalAs(UnmanagedType.Interface)] IColor pTextColor);
        void InsertNextRowAt([In] esriTVRowInsertPlacement placement, [In] int oid);
        void ExecuteOptionCommand([In] esriTableViewOptions option);
    }
}
