/*
 * Declares an IUnknown-based COM interface with one readable and writable boolean property,
 * dispatched under DispId 0x60010000.
 */
namespace ESRI.ArcGIS.GeoDatabaseUI
{
    using System;
    using System.Runtime.InteropServices;

    [Guid("1C1B8CE1-D23B-4EDE-9A0E-2F65AF61F1D1"), ComImport, TypeLibType(TypeLibTypeFlags.FOleAutomation), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface ITableCalculator
    {
        [DispId(0x60010000)]
        bool FireRowChangedEventsForJoins { get; [param: In] set; }
    }
}
