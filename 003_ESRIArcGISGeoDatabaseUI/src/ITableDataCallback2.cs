namespace ESRI.ArcGIS.GeoDatabaseUI
{
    using ESRI.ArcGIS.Geodatabase;
    using System;
    using System.Runtime.InteropServices;

    [InterfaceType((short) 1), Guid("f3001283-847b-44f4-a14a-22cd0017d79a"), TypeLibType((short) 256), ComImport]
    public interface ITableDataCallback2
    {
        [return: MarshalAs(UnmanagedType.Interface)]
        ICursor TableSearch([In, MarshalAs(UnmanagedType.Interface)] IQueryFilter pQueryFilter, [In] bool recycling);
        [return: MarshalAs(UnmanagedType.Interface)]
        ICursor TableUpdate([In, MarshalAs(UnmanagedType.Interface)] IQueryFilter pQueryFilter, [In] bool recycling);
    }
}
