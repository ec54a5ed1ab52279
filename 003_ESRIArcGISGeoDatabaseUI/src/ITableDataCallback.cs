/*
 * Declares an IUnknown-based callback interface, accepted by IQueryPropertyPage2.Callback, whose
 * one method returns an ICursor for a given query filter and recycling flag.
 */
namespace ESRI.ArcGIS.GeoDatabaseUI
{
    using ESRI.ArcGIS.Geodatabase;
    using System;
    using System.Runtime.InteropServices;

    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("df4fb24a-fd07-11d2-9f4c-00c04f6bc886"), ComImport, TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    public interface ITableDataCallback
    {
        [return: MarshalAs(UnmanagedType.Interface)]
        ICursor TableSearch([In, MarshalAs(UnmanagedType.Interface)] IQueryFilter pQueryFilter, [In] bool recycling);
    }
}
