/*
 * Declares an IUnknown-based COM interface with one method, Show, which takes a parent window
 * handle typed as an int, a tagRECT initial extent passed by reference, and a flag for initial
 * visibility.
 */
namespace ESRI.ArcGIS.GeoDatabaseUI
{
    using ESRI.ArcGIS.Display;
    using ESRI.ArcGIS.Geodatabase;
    using ESRI.ArcGIS.Geometry;
    using System;
    using System.Runtime.InteropServices;

    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeLibType(TypeLibTypeFlags.FOleAutomation), Guid("11b27696-ac0e-11d2-a08c-0000f8775bf9"), ComImport]
    public interface ITableView
    {
        void Show([In, ComAliasName("ESRI.ArcGIS.esriSystem.OLE_HANDLE")] int parentHWnd, [In] ref tagRECT initialExtent, [In] bool initiallyVisible);
    }
}
