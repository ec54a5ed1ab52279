/*
 * Declares an IUnknown-based COM interface that passes an IFieldInfo to a native object under a
 * field name, alongside two parameterless methods named for removing all field infos and
 * refreshing fields.
 */
namespace ESRI.ArcGIS.GeoDatabaseUI
{
    using ESRI.ArcGIS;
    using ESRI.ArcGIS.Display;
    using ESRI.ArcGIS.esriSystem;
    using ESRI.ArcGIS.Framework;
    using ESRI.ArcGIS.Geodatabase;
    using ESRI.ArcGIS.Geometry;
    using System;
    using System.Runtime.InteropServices;

    [Guid("9d3d2768-7760-43f3-b200-69bb4d852180"), ComImport, TypeLibType(TypeLibTypeFlags.FOleAutomation), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IQueryPropertyPageFieldInfo
    {
        /// <summary>
        /// The field name is marshalled as a BSTR and the field info as a COM interface pointer.
        /// </summary>
        void SetFieldInfo([In, MarshalAs(UnmanagedType.BStr)] string fieldName, [In, MarshalAs(UnmanagedType.Interface)] IFieldInfo pFieldInfo);
        void RemoveAllFieldInfos();
        void RefreshFields();
    }
}
