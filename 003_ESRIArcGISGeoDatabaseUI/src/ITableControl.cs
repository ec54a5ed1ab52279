/*
 * Declares an IUnknown-based COM interface of eight table-control methods: edit and cache
 * notifications, selection updates, drawing selected shapes on an IDisplay, current-row access and
 * redraw.
 */
namespace ESRI.ArcGIS.GeoDatabaseUI
{
    using ESRI.ArcGIS.Display;
    using ESRI.ArcGIS.esriSystem;
    using ESRI.ArcGIS.Geodatabase;
    using ESRI.ArcGIS.Geometry;
    using System;
    using System.Runtime.InteropServices;

    [Guid("38cdb63f-bfad-11d2-9f23-00c04f6bc886"), ComImport, TypeLibType(TypeLibTypeFlags.FOleAutomation), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface ITableControl
    {
        void EditChanged();
        void RemoveAndReloadCache();
        void UpdateSelection([MarshalAs(UnmanagedType.Interface)] ISelectionSet pSelection);
        void DrawSelectedShapes([In, MarshalAs(UnmanagedType.Interface)] IDisplay pDisplay);
        void RereadFIDs([MarshalAs(UnmanagedType.Interface)] ISelectionSet pSelection);
        /// <summary>
        /// SetCurrentRow and GetCurrentRow both take the isOid flag as their first argument, so a
        /// matching setter and getter can be called with the same flag value.
        /// </summary>
        void SetCurrentRow([In] bool isOid, [In] int rowNumber);
        int GetCurrentRow([In] bool isOid);
        void Redraw();
    }
}
