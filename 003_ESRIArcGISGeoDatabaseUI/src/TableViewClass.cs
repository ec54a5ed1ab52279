/*
 * Declares a managed wrapper for a COM table view component. Every member is extern, so the
 * runtime forwards each call to the underlying COM object and no C# body runs. Members such as
 * Show, EditChanged and GetCurrentRow appear once as public virtual methods and again as explicit
 * implementations. This way a call made through ITableView2, ITableView3, ITableControl2,
 * ITableControl3 or ITableControlInfo binds through that interface's own declaration. Properties
 * that declare only a setter cannot be read back from .NET.
 */
using System.Runtime.InteropServices;
using System;

namespace ESRI.ArcGIS.GeoDatabaseUI {
	/// <summary>
	/// ComImport with this Guid makes new TableViewClass() create the COM class with that
	/// identifier. ClassInterfaceType.None means no class interface is generated, so the object is
	/// reached through the listed interfaces. The event interface name in ComSourceInterfaces ends
	/// in two null characters, as that attribute's list format requires.
	/// </summary>
	[System.Runtime.InteropServices.ComImport, 
	 System.Runtime.InteropServices.Guid("11B27697-AC0E-11D2-A08C-0000F8775BF9"), 
     System.Runtime.InteropServices.TypeLibType(TypeLibTypeFlags.FCanCreate), 
     System.Runtime.InteropServices.ComSourceInterfaces("ESRI.ArcGIS.GeoDatabaseUI.ITableViewEvents\0\0"), 
     System.Runtime.InteropServices.ClassInterface(ClassInterfaceType.None)]    
	public class TableViewClass : TableView, ITableView, ITableViewEvents_Event, ITableView2, ITableView3, ITableViewOutput, ITableControl, ITableControl2, ITableControl3, ITableControlWidth, ITableControlInfo, ITableViewTableFields, ESRI.ArcGIS.esriSystem.IClone
    {

		/// <summary>
		/// parentHWnd is carried as a 32-bit int, with ComAliasName keeping its OLE_HANDLE type
		/// name. The rectangle is passed by reference to match the COM signature.
		/// </summary>
		public virtual extern void Show([In] [ComAliasName("ESRI.ArcGIS.esriSystem.OLE_HANDLE")] int parentHWnd, [In] ref ESRI.ArcGIS.Display.tagRECT initialExtent, [In] bool initiallyVisible);

		/// <summary>
		/// Handlers added to these events are connected through the ITableViewEvents source
		/// interface named on the class.
		/// </summary>
		public virtual extern event ITableViewEvents_OnCellMoveEventHandler OnCellMove;
		public virtual extern event ITableViewEvents_OnSelectToggleEventHandler OnSelectToggle;
        /// <summary>
        /// There is no getter, so the filter can be assigned through ITableView2 but not read back.
        /// MarshalAs Interface passes it as a COM interface pointer.
        /// </summary>
        extern ESRI.ArcGIS.Geodatabase.IQueryFilter ITableView2.QueryFilter {
            [param:In]
            [param:MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// Unlike QueryFilter, the selection set can be both read and written through ITableView2.
        /// </summary>
        extern ESRI.ArcGIS.Geodatabase.ISelectionSet ITableView2.SelectionSet {
            [return:MarshalAs(UnmanagedType.Interface)]
            get;
            [param:In]
            [param:MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        extern esriTableSelectionActions ITableView2.TableSelectionAction {
            [param:In]
            set;
        }
        
        extern ITableViewCallback ITableView2.Callback {
            [param:In]
            [param:MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        extern void ITableView2.Show([In] [ComAliasName("ESRI.ArcGIS.esriSystem.OLE_HANDLE")] int parentHWnd, [In] ref ESRI.ArcGIS.Display.tagRECT initialExtent, [In] bool initiallyVisible);

        /// <summary>
        /// ITableView3 adds Table beside the ITableView2 members it repeats. Each repeated member
        /// is declared again because an explicit implementation binds to one interface only.
        /// </summary>
        extern ESRI.ArcGIS.Geodatabase.ITable ITableView3.Table {
            [return:MarshalAs(UnmanagedType.Interface)]
            get;
            [param:In]
            [param:MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        extern ESRI.ArcGIS.Geodatabase.IQueryFilter ITableView3.QueryFilter {
            [param:In]
            [param:MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        extern ESRI.ArcGIS.Geodatabase.ISelectionSet ITableView3.SelectionSet {
            [return:MarshalAs(UnmanagedType.Interface)]
            get;
            [param:In]
            [param:MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        extern esriTableSelectionActions ITableView3.TableSelectionAction {
            [param:In]
            set;
        }
        
        /// <summary>
        /// Both flags can be read and written, unlike the write-only setters around them.
        /// </summary>
        extern bool ITableView3.ShowSelected {
            get;
            [param:In]
            set;
        }
        
        extern bool ITableView3.ShowAliasNamesInColumnHeadings {
            get;
            [param:In]
            set;
        }
        
        extern ITableViewCallback ITableView3.Callback {
            [param:In]
            [param:MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        extern  void ITableView3.Show([In] [ComAliasName("ESRI.ArcGIS.esriSystem.OLE_HANDLE")] int parentHWnd, [In] ref ESRI.ArcGIS.Display.tagRECT initialExtent, [In] bool initiallyVisible);

        /// <summary>
        /// Write-only: editing can be switched through ITableView3 but its state cannot be read
        /// here.
        /// </summary>
        extern bool ITableView3.AllowEditing {
            [param:In]
            set;
        }
        
		public virtual extern void SetPosition([In] int left, [In] int top, [In] int width, [In] int height);

		/// <summary>
		/// The return value is an OLE_HANDLE carried in an int, the same way hDC is passed in.
		/// </summary>
		[return:ComAliasName("ESRI.ArcGIS.esriSystem.OLE_HANDLE")]
		public virtual extern int Output([In] [ComAliasName("ESRI.ArcGIS.esriSystem.OLE_HANDLE")] int hDC, [In] int dpi, [In] int left, [In] int top, [In] int width, [In] int height, [In] int startRow, [In] int startCol);

		public virtual extern void EditChanged();

		public virtual extern void RemoveAndReloadCache();

        public virtual extern void UpdateSelection([MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geodatabase.ISelectionSet pSelection);

        public virtual extern void DrawSelectedShapes([In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Display.IDisplay pDisplay);

        public virtual extern void RereadFIDs([MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geodatabase.ISelectionSet pSelection);

		public virtual extern void SetCurrentRow([In] bool isOid, [In] int rowNumber);

		public virtual extern int GetCurrentRow([In] bool isOid);

		public virtual extern void Redraw();

        /// <summary>
        /// These repeat the public ITableControl members, so a call on an object cast to
        /// ITableControl2 goes through that interface's own declaration.
        /// </summary>
        extern void ITableControl2.EditChanged();
        
        extern void ITableControl2.RemoveAndReloadCache();
        
        extern void ITableControl2.UpdateSelection([MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geodatabase.ISelectionSet pSelection);
        
        extern void ITableControl2.DrawSelectedShapes([In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Display.IDisplay pDisplay);
        
        extern void ITableControl2.RereadFIDs([MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geodatabase.ISelectionSet pSelection);
        
        extern void ITableControl2.SetCurrentRow([In] bool isOid, [In] int rowNumber);
        
        extern int ITableControl2.GetCurrentRow([In] bool isOid);
        
        extern void ITableControl2.Redraw();
        
        extern void ITableControl3.EditChanged();

        extern void ITableControl3.RemoveAndReloadCache();
        
        extern void ITableControl3.UpdateSelection([MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geodatabase.ISelectionSet pSelection);
        
        extern void ITableControl3.DrawSelectedShapes([In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Display.IDisplay pDisplay);
        
        extern void ITableControl3.RereadFIDs([MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geodatabase.ISelectionSet pSelection);
        
        extern void ITableControl3.SetCurrentRow([In] bool isOid, [In] int rowNumber);
        
        extern int ITableControl3.GetCurrentRow([In] bool isOid);
        
        extern void ITableControl3.Redraw();
        
        /// <summary>
        /// ReadToEndOfTable first appears with ITableControl3, so it has no ITableControl2
        /// counterpart.
        /// </summary>
        extern void ITableControl3.ReadToEndOfTable();

		public virtual extern void ReadToEndOfTable();

        /// <summary>
        /// fieldName goes as a BSTR, and the font and both colours go as COM interface pointers.
        /// </summary>
        public virtual extern void SetCellFont([In] int oid, [In] [MarshalAs(UnmanagedType.BStr)] string fieldName, [In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Display.IColor pCellColor, [In] [MarshalAs(UnmanagedType.Interface)] stdole.IFont pTextFont, [In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Display.IColor pTextColor);

		public virtual extern void InsertNextRowAt([In] esriTVRowInsertPlacement placement, [In] int oid);

		public virtual extern void ExecuteOptionCommand([In] esriTableViewOptions option);

		/// <summary>
		/// ITableControlInfo also declares GetCurrentRow, so it gets its own explicit
		/// implementation beside the ITableControl2 and ITableControl3 ones.
		/// </summary>
		extern int ITableControlInfo.GetCurrentRow([In] bool isOid);
		public virtual extern int GetTopRow();

		public virtual extern int GetLeftCol();

		public virtual extern int GetCurrentCol();

		/// <summary>
		/// Clone returns only an IClone interface. Assign, IsEqual and IsIdentical likewise accept
		/// other objects only through IClone.
		/// </summary>
		[return:MarshalAs(UnmanagedType.Interface)]
		public virtual extern ESRI.ArcGIS.esriSystem.IClone Clone();

		public virtual extern void Assign([In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.IClone src);

		public virtual extern bool IsEqual([In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.IClone other);

		public virtual extern bool IsIdentical([In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.IClone other);
	}
}
