/*
 * Wraps a COM version manager whose extern members forward to the COM object. DoModal takes an
 * IVersionedWorkspace, and events for created, deleted and renamed versions arrive through the
 * IVersionManagerEvents source interface.
 */
using System.Runtime.InteropServices;
using System;

namespace ESRI.ArcGIS.GeoDatabaseUI {
	[System.Runtime.InteropServices.ComImport, System.Runtime.InteropServices.Guid("FB895240-121E-11D3-80BA-0080C7625171"), System.Runtime.InteropServices.TypeLibType(TypeLibTypeFlags.FCanCreate), System.Runtime.InteropServices.ComSourceInterfaces("ESRI.ArcGIS.GeoDatabaseUI.IVersionManagerEvents\0\0"), System.Runtime.InteropServices.ClassInterface(ClassInterfaceType.None)]
	public class VersionManagerClass : VersionManager, IVersionManager, IVersionManagerEvents_Event, ESRI.ArcGIS.Display.IConnectionPointContainer
    {
		public virtual extern void DoModal([In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geodatabase.IVersionedWorkspace vw);
		public virtual extern event IVersionManagerEvents_OnVersionRenamedEventHandler OnVersionRenamed;
		public virtual extern event IVersionManagerEvents_OnVersionDeletedEventHandler OnVersionDeleted;
		public virtual extern event IVersionManagerEvents_OnVersionCreatedEventHandler OnVersionCreated;

		/// <summary>
		/// The IConnectionPointContainer members let callers enumerate connection points or look
		/// one up by interface ID. riid goes by reference, as a COM IID does.
		/// </summary>
		public virtual extern void EnumConnectionPoints([MarshalAs(UnmanagedType.Interface)] out ESRI.ArcGIS.Display.IEnumConnectionPoints ppEnum);

		public virtual extern void FindConnectionPoint([In] ref System.Guid riid, [MarshalAs(UnmanagedType.Interface)] out ESRI.ArcGIS.Display.IConnectionPoint ppCP);
	}
}
