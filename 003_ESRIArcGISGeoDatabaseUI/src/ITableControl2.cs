/*
 * Declares an IUnknown-based COM interface that repeats the eight ITableControl methods in the
 * same order and adds ReadToEndOfTable as a ninth.
 */
namespace ESRI.ArcGIS.GeoDatabaseUI
{
    using ESRI.ArcGIS.Display;
    using ESRI.ArcGIS.esriSystem;
    using ESRI.ArcGIS.Geodatabase;
    using ESRI.ArcGIS.Geometry;
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// It has its own Guid and does not inherit ITableControl in C#, so the repeated members must
    /// stay in exactly this order to match the native vtable, with the new method last.
    /// </summary>
    [Guid("6831ecbd-4264-4bef-82e6-a6311a0b4fa0"), ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    public interface ITableControl2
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
    }
}
