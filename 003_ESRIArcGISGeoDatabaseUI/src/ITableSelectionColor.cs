/*
 * Declares an IUnknown-based COM interface with two readable and writable IColor properties for
 * selection colours.
 */
namespace ESRI.ArcGIS.GeoDatabaseUI
{
    using ESRI.ArcGIS.Display;
    using System;
    using System.Runtime.InteropServices;

    [TypeLibType(TypeLibTypeFlags.FOleAutomation), Guid("b1d2fcec-f7b9-4b77-b8fd-3425772f6ad8"), ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface ITableSelectionColor
    {
        /// <summary>
        /// The DispIds 0x60010000 and 0x60010002 skip 0x60010001, so they must be kept as written
        /// rather than renumbered in sequence.
        /// </summary>
        [DispId(0x60010000)]
        IColor SelectedTableSelectionColor { [return: MarshalAs(UnmanagedType.Interface)] get; [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(0x60010002)]
        IColor SelectionColor { [return: MarshalAs(UnmanagedType.Interface)] get; [param: In, MarshalAs(UnmanagedType.Interface)] set; }
    }
}
