/*
 * COM interface that positions a table view and renders it onto a device context.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using ESRI.ArcGIS;
 

namespace ESRI.ArcGIS.GeoDatabaseUI
{
	[ComImport()]
	[Guid("2daf7bfc-0d1f-47cd-b9d5-d334d300cca6")]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface ITableViewOutput
	{
		void SetPosition([In] int left, [In] int top, [In] int width, [In] int height);
		/// <summary>
		/// The device context and the return value are both OLE handles carried as ints, and
		/// startRow and startCol give the first cell drawn.
		/// </summary>
		[return: ComAliasName("ESRI.ArcGIS.esriSystem.OLE_HANDLE")]
		int Output([In][ComAliasName("ESRI.ArcGIS.esriSystem.OLE_HANDLE")] int hDC, [In] int dpi, [In] int left, [In] int top, [In] int width, [In] int height, [In] int startRow, [In] int startCol);
	}
}
