/*
 * COM interface with four parameterless methods, one for each context menu kind, each returning a
 * bool.
 */
namespace ESRI.ArcGIS.GeoDatabaseUI
{
	using System;
	using System.Runtime.InteropServices;

	[ComImport()]
	[Guid("488b6554-e351-4648-a8f4-2bdeff20cd99")]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface ITableViewContextMenus
	{
		bool ColumnMenu();
		bool RowMenu();
		bool CellMenu();
		bool OptionMenu();
	}
}
