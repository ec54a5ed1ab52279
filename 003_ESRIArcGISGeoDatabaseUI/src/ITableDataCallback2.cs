/*
 * Declares an IUnknown-based callback interface that keeps TableSearch in the same first slot as
 * ITableDataCallback and adds TableUpdate, which has the same signature and also returns a cursor.
 */
namespace ESRI.ArcGIS.GeoDatabaseUI
{
    using ESRI.ArcGIS.Geodatabase;
    using System;
    using System.Runtime.InteropServices;

    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("f3001283-847b-44f4-a14a-22cd0017d79a"), TypeLibType(TypeLibTypeFlags.FOleAutomation), ComImport]
    public interface ITableDataCallback2
    {
        [return: MarshalAs(UnmanagedType.Interface)]
        ICursor TableSearch([In, MarshalAs(UnmanagedType.Interface)] IQueryFilter pQueryFilter, [In] bool recycling);
        /// <summary>
        /// Both methods take the filter as an interface pointer and the recycling flag as a plain
        /// bool.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        ICursor TableUpdate([In, MarshalAs(UnmanagedType.Interface)] IQueryFilter pQueryFilter, [In] bool recycling);
    }
}
