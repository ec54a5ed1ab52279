/*
 * COM callback interface through which a table view reaches its host. Through it the view can
 * supply a spatial reference, report selection changes, ask for redraws of an envelope, and drive
 * edit operations with undo and redo. It can also open a related table and run searches against
 * the host's data. Member order defines the vtable and must match the COM definition.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using ESRI.ArcGIS;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.Geometry; 

namespace ESRI.ArcGIS.GeoDatabaseUI
{
	[ComImport()]
	[Guid("22488807-bc7b-11d2-9f23-00c04f6bc886")]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface ITableViewCallback
	{
		[DispId(1610678272)]
		ISpatialReference SpatialReference
		{
			[return: MarshalAs(UnmanagedType.Interface)]
			[DispId(1610678272)]
			get;
		}
		/// <summary>
		/// The flag tells the host whether pSelection is a new selection set.
		/// </summary>
		void SelectionChange([In][MarshalAs(UnmanagedType.Interface)] ISelectionSet pSelection, [In] bool newSelectionSet);
		void RefreshSelection([In][MarshalAs(UnmanagedType.Interface)] IEnvelope pRedrawArea);
		void RefreshDisplay([In][MarshalAs(UnmanagedType.Interface)] IEnvelope pRedrawArea);
		void RedrawFeatureLayer([In][MarshalAs(UnmanagedType.Interface)] IEnvelope pRedrawArea);
		void StartEditOperation();
		/// <summary>
		/// The operation name is marshalled as a BSTR.
		/// </summary>
		void StopEditOperation([MarshalAs(UnmanagedType.BStr)] string operationName);
		void EnableEditUndoRedo(bool Enable);
		void AbortEditOperation();
		/// <summary>
		/// The origin selection set, together with showSource, tells the host which related rows to
		/// show.
		/// </summary>
		void ShowRelationshipTable([In][MarshalAs(UnmanagedType.Interface)] IRelationshipClass pRelationshipClass, [In] bool showSource, [In][MarshalAs(UnmanagedType.Interface)] ISelectionSet pOriginSelectionSet);
		/// <summary>
		/// Returns a cursor over rows matching the filter, with the recycling flag passed through
		/// unchanged.
		/// </summary>
		[return: MarshalAs(UnmanagedType.Interface)]
		ICursor Search([In][MarshalAs(UnmanagedType.Interface)] IQueryFilter pQueryFilter, [In] bool recycling);
	}
}
