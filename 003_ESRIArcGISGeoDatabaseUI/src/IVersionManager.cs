/*
 * COM interface for a modal version manager bound to one versioned workspace.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using ESRI.ArcGIS;
using ESRI.ArcGIS.Geodatabase;
 

namespace ESRI.ArcGIS.GeoDatabaseUI
{
	[ComImport()]
	[Guid("fb895241-121e-11d3-80ba-0080c7625171")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	public interface IVersionManager
	{
		/// <summary>
		/// Runs modally against the given versioned workspace.
		/// </summary>
		void DoModal([In][MarshalAs(UnmanagedType.Interface)] IVersionedWorkspace vw);
	}

}
