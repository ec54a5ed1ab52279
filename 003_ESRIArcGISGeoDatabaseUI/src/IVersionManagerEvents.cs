/*
 * COM event interface that reports version renames, deletions and creations, each passing the
 * affected IVersion, plus one managed delegate per event.
 */
namespace ESRI.ArcGIS.GeoDatabaseUI
{
	using System;
	using System.Runtime.InteropServices;
	using System.Runtime.InteropServices.ComTypes;
	using ESRI.ArcGIS;
	using ESRI.ArcGIS.Geodatabase;

	[Guid("2f6252b5-9401-492e-81f8-47b795a3f5cf")]
	[ComImport()]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	public interface IVersionManagerEvents
	{
		void OnVersionRenamed([In][MarshalAs(UnmanagedType.Interface)] IVersion vers);
		void OnVersionDeleted([In][MarshalAs(UnmanagedType.Interface)] IVersion vers);
		void OnVersionCreated([In][MarshalAs(UnmanagedType.Interface)] IVersion vers);
	}

	/// <summary>
	/// The delegates keep the event signatures exactly and are marked ComVisible(false), so they
	/// stay out of COM.
	/// </summary>
	[ComVisible(false)]
	public delegate void IVersionManagerEvents_OnVersionRenamedEventHandler([In][MarshalAs(UnmanagedType.Interface)] IVersion vers);

	[ComVisible(false)]
	public delegate void IVersionManagerEvents_OnVersionDeletedEventHandler([In][MarshalAs(UnmanagedType.Interface)] IVersion vers);

	[ComVisible(false)]
	public delegate void IVersionManagerEvents_OnVersionCreatedEventHandler([In][MarshalAs(UnmanagedType.Interface)] IVersion vers);
}
