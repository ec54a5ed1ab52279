/*
 * COM event interface for a table view's cell-move and selection-toggle notifications, with
 * matching managed delegate types.
 */
namespace ESRI.ArcGIS.GeoDatabaseUI
{
	using System;
	using System.Runtime.InteropServices;
	using System.Runtime.InteropServices.ComTypes;
	using ESRI.ArcGIS;
	using ESRI.ArcGIS.Geodatabase;

	[Guid("eafde0df-251d-4936-aaa7-0af6d4dbd685")]
	[ComImport()]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface ITableViewEvents
	{
		/// <summary>
		/// The moved-to cell is identified by its row object and a field position.
		/// </summary>
		void OnCellMove([In][MarshalAs(UnmanagedType.Interface)] IRow pRow, [In] int fieldPos);
		void OnSelectToggle();
	}

	/// <summary>
	/// Delegates that copy the event method signatures and are hidden from COM by
	/// ComVisible(false).
	/// </summary>
	[ComVisible(false)]
	public delegate void ITableViewEvents_OnCellMoveEventHandler([In][MarshalAs(UnmanagedType.Interface)] IRow pRow, [In] int fieldPos);

	[ComVisible(false)]
	public delegate void ITableViewEvents_OnSelectToggleEventHandler();
}
