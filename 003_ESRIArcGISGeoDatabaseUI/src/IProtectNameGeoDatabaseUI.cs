/*
 * Declares an IUnknown-based COM interface with two methods, each passing one int that the type
 * library names as an OLE handle or an OLE colour.
 */
namespace ESRI.ArcGIS.GeoDatabaseUI
{
    using System;
    using System.Runtime.InteropServices;

    [Guid("3f562d92-bb1c-4d4f-a1e3-998a1793c384"), ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IProtectNameGeoDatabaseUI
    {
        void ProtectOLE_HANDLE([ComAliasName("ESRI.ArcGIS.esriSystem.OLE_HANDLE")] int aHandle);
        void ProtectOLE_COLOR([ComAliasName("ESRI.ArcGIS.esriSystem.OLE_COLOR")] int aColor);
    }
}
