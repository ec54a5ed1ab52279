/*
 * COM interop declaration of a table view over an ITable, which is configured through its
 * properties and then shown as a child of a host window with Show. The table, selection set,
 * visibility of selected rows and alias headings can be read back. The query filter, selection
 * action, callback and editing flag are set-only. Because the interface is IUnknown-based, members
 * bind by vtable position, so declaration order must not change.
 */
namespace ESRI.ArcGIS.GeoDatabaseUI
{
	using System;
	using System.Runtime.InteropServices;
	using ESRI.ArcGIS.Display;
	using ESRI.ArcGIS.Geodatabase;

	[Guid("eedbf036-7e29-4c42-881e-b8e7addc727a")]
	[ComImport()]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	public interface ITableView3
	{
		[DispId(1610678272)]
		ITable Table
		{
			[DispId(1610678272)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[DispId(1610678272)]
			[param: In]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}
		/// <summary>
		/// Set-only, so a filter cannot be read back through this interface.
		/// </summary>
		[DispId(1610678273)]
		IQueryFilter QueryFilter
		{
			[DispId(1610678273)]
			[param: In]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}
		[DispId(1610678274)]
		ISelectionSet SelectionSet
		{
			[DispId(1610678274)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[DispId(1610678274)]
			[param: In]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}
		[DispId(1610678276)]
		esriTableSelectionActions TableSelectionAction
		{
			[DispId(1610678276)]
			[param: In]
			set;
		}
		[DispId(1610678277)]
		bool ShowSelected
		{
			[DispId(1610678277)]
			get;
			[DispId(1610678277)]
			[param: In]
			set;
		}
		[DispId(1610678278)]
		bool ShowAliasNamesInColumnHeadings
		{
			[DispId(1610678278)]
			get;
			[DispId(1610678278)]
			[param: In]
			set;
		}
		/// <summary>
		/// Set-only callback, typed by the ITableViewCallback declaration.
		/// </summary>
		[DispId(1610678279)]
		ITableViewCallback Callback
		{
			[DispId(1610678279)]
			[param: In]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}
		/// <summary>
		/// The parent window arrives as an integer handle, and the starting rectangle is passed by
		/// reference as a tagRECT.
		/// </summary>
		void Show([In][ComAliasName("ESRI.ArcGIS.esriSystem.OLE_HANDLE")] int parentHWnd, [In] ref tagRECT initialExtent, [In] bool initiallyVisible);
		[DispId(1610678284)]
		bool AllowEditing
		{
			[DispId(1610678284)]
			[param: In]
			set;
		}
	}
}
