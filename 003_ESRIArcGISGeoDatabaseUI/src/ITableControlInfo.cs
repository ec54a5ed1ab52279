/*
 * Declares an IUnknown-based COM interface of four int-returning getters for the current row, top
 * row, left column and current column.
 */
namespace ESRI.ArcGIS.GeoDatabaseUI
{
    using ESRI.ArcGIS.Display;
    using ESRI.ArcGIS.esriSystem;
    using ESRI.ArcGIS.Geodatabase;
    using ESRI.ArcGIS.Geometry;
    using System;
    using System.Runtime.InteropServices;

    [TypeLibType(TypeLibTypeFlags.FOleAutomation), ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("071b47f3-293e-4868-bac9-986b55f4c0d8")]
    public interface ITableControlInfo
    {
        /// <summary>
        /// GetCurrentRow has the same signature as in ITableControl and takes the isOid flag.
        /// </summary>
        int GetCurrentRow([In] bool isOid);
        int GetTopRow();
        int GetLeftCol();
        int GetCurrentCol();
    }
}
