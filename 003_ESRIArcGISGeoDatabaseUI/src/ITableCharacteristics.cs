/*
 * Declares an IUnknown-based COM interface of readable and writable table display settings: fonts
 * and text colours for headings and cells, an index-field string with its show flag, and two more
 * boolean options.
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

    [ComImport, Guid("bb16ff23-f083-4191-b921-6291ca3b512f"), TypeLibType(TypeLibTypeFlags.FOleAutomation), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface ITableCharacteristics
    {
        /// <summary>
        /// Fonts cross the boundary as stdole IFontDisp interface pointers, and ComAliasName keeps
        /// that type-library name on both the getter and the setter.
        /// </summary>
        [ComAliasName("stdole.IFontDisp"), DispId(0x60010000)]
        IFontDisp HeadingFont { [return: MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")] get; [param: In, MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")] set; }
        [DispId(0x60010001), ComAliasName("stdole.IFontDisp")]
        IFontDisp CellFont { [return: MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")] get; [param: In, MarshalAs(UnmanagedType.Interface), ComAliasName("stdole.IFontDisp")] set; }
        [DispId(0x60010002)]
        IColor HeadingTextColor { [return: MarshalAs(UnmanagedType.Interface)] get; [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(0x60010003)]
        IColor CellTextColor { [return: MarshalAs(UnmanagedType.Interface)] get; [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        /// <summary>
        /// The string travels as a BSTR in both directions.
        /// </summary>
        [DispId(0x60010004)]
        string IndexFieldCharacter { [return: MarshalAs(UnmanagedType.BStr)] get; [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x60010005)]
        bool ShowIndexFieldCharacter { get; [param: In] set; }
        /// <summary>
        /// The DispIds jump from 0x60010005 to 0x6001000c and then 0x6001000e, so they must stay as
        /// written and not be renumbered; member order, not DispId, still fixes the vtable slots.
        /// </summary>
        [DispId(0x6001000c)]
        bool AutoValidateEdits { get; [param: In] set; }
        [DispId(0x6001000e)]
        bool ShowCodedValueDomainDescriptions { get; [param: In] set; }
    }
}
