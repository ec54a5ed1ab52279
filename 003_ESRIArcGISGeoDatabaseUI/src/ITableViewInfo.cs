/*
 * COM interface for a table view's layout state. It covers the view position as two corner points,
 * the selection colour, a field order string, per-field column widths and the number of frozen
 * fields.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using ESRI.ArcGIS;
using ESRI.ArcGIS.Display;
 

namespace ESRI.ArcGIS.GeoDatabaseUI
{
	[ComImport()]
	[Guid("0f25f47c-657a-11d3-9f6c-00c04f6bc886")]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface ITableViewInfo
	{
		/// <summary>
		/// Writes the two corners. QueryPosition returns them through out parameters in the same
		/// order.
		/// </summary>
		void PutPosition([In] int x1, [In] int y1, [In] int x2, [In] int y2);
		void QueryPosition(out int pX1, out int pY1, out int pX2, out int pY2);
		[DispId(1610678274)]
		IColor SelectionColor
		{
			[DispId(1610678274)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
			[DispId(1610678274)]
			[param: In]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}
		/// <summary>
		/// The field order travels as a single BSTR string in both directions.
		/// </summary>
		[DispId(1610678276)]
		string FieldOrder
		{
			[DispId(1610678276)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			[DispId(1610678276)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}
		/// <summary>
		/// IndexerName exposes this indexer as FieldWidth, so each column width is looked up by the
		/// field's name.
		/// </summary>
		[IndexerName("FieldWidth")]
		[DispId(1610678278)]
		int this[[In][MarshalAs(UnmanagedType.BStr)] string fieldName]
		{
			[DispId(1610678278)]
			get;
			[DispId(1610678278)]
			[param: In]
			set;
		}
		[DispId(1610678280)]
		int FrozenFields
		{
			[DispId(1610678280)]
			get;
			[DispId(1610678280)]
			[param: In]
			set;
		}
	}
}
