/*
 * Declares managed bindings for COM classes and interfaces of a geodatabase user-interface
 * library, so .NET code can create two coclasses and call their members through extern methods
 * that the runtime forwards to the native objects. GNWeightsPropPageClass puts four property-page
 * interfaces on one object, so same-named members such as Activate, Deactivate, Apply, Show and
 * SetObjects are split between public overloads and explicit interface implementations. The
 * interfaces cover calculator dialogs that return an envelope, table and feature-class export,
 * marker management on a historical workspace and a new-version dialog. No state is kept on the
 * managed side; every call goes straight to the COM object.
 */
namespace ESRI.ArcGIS.GeoDatabaseUI {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// Marked ComImport with FCanCreate, so constructing it with new creates the COM object
    /// identified by the Guid attribute. ClassInterface None means no extra class interface is
    /// generated, and callers reach the object only through the interfaces listed here.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [Guid("750D8191-E0B5-11D2-99BF-0000F80372B4")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComImport()]
    public class GNWeightsPropPageClass : GNWeightsPropPage, ESRI.ArcGIS.Framework.IPropertyPage, ESRI.ArcGIS.Framework.IPropertyPageContext, ESRI.ArcGIS.Framework.IComPropertyPage, ESRI.ArcGIS.Framework.IComPropertyPage2 {
        
        #region IPropertyPage Members
        
        /// <summary>
        /// Each InternalCall extern member has no managed body; the runtime dispatches it to the
        /// matching native slot, so every signature and MarshalAs attribute must match the native
        /// definition exactly.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetPageSite([In()][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Framework.IPropertyPageSite pPageSite);
        
        /// <summary>
        /// hWndParent and pRect are passed by reference as native structures, and bModal is an int
        /// rather than a bool. This overload is separate from the parameterless Activate further
        /// down, which belongs to IComPropertyPage and returns a handle.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Activate([In()][ComAliasName("ESRI.ArcGIS.Framework.wireHWND")] ref ESRI.ArcGIS.Framework._RemotableHandle hWndParent, [In()] ref ESRI.ArcGIS.Display.tagRECT pRect, [In()] int bModal);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Deactivate();
        
        /// <summary>
        /// The native side fills tagPROPPAGEINFO through the out parameter, so the caller passes no
        /// initial value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void GetPageInfo(out ESRI.ArcGIS.Framework.tagPROPPAGEINFO pPageInfo);
        
        /// <summary>
        /// cObjects is a count passed separately from ppUnk, which is marshaled by reference as an
        /// IUnknown pointer rather than as a managed array; the ISet overload further down belongs
        /// to IComPropertyPage.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetObjects([In()] uint cObjects, [In()][MarshalAs(UnmanagedType.IUnknown)] ref object ppUnk);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Show([In()] uint nCmdShow);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Move([In()] ref ESRI.ArcGIS.Display.tagRECT pRect);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void IsPageDirty();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Apply();
        
        /// <summary>
        /// pszHelpDir is marshaled as a null-terminated UTF-16 string (LPWStr), unlike the BSTR
        /// strings used by the IComPropertyPage members.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Help([In()][MarshalAs(UnmanagedType.LPWStr)] string pszHelpDir);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void TranslateAccelerator([In()] ref ESRI.ArcGIS.Framework.tagMSG pMsg);
        #endregion
        
        #region IPropertyPageContext Members
        
        /// <summary>
        /// Priority is read here through a get_ method, while set_Priority and the
        /// IComPropertyPage2 Priority property reach the setters of the other interfaces.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int get_Priority();
        
        /// <summary>
        /// UnmanagedType.Struct marshals the argument as a VARIANT, so unkArray can carry any value
        /// a VARIANT can hold; the bool result uses the default 4-byte BOOL marshaling.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool Applies([In()][MarshalAs(UnmanagedType.Struct)] object unkArray);
        
        /// <summary>
        /// Both the kind argument and the result travel as VARIANTs, so the managed caller sees a
        /// plain object and must cast it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object CreateCompatibleObject([In()][MarshalAs(UnmanagedType.Struct)] object kind);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void QueryObject([In()][MarshalAs(UnmanagedType.Struct)] object theObject);
        #endregion
        
        #region IComPropertyPage Members
        /// <summary>
        /// The BSTR result is allocated natively; the marshaler turns it into a managed string and
        /// frees the native copy.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetHelpFile([In()] int controlID);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int GetHelpId([In()] int controlID);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Cancel();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_Title();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_Title([In()][MarshalAs(UnmanagedType.BStr)] string Title);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_Priority([In()] int Priority);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int get_Width();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int get_Height();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void set_PageSite([In()][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Framework.IComPropertyPageSite p0);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool get_IsPageDirty();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_HelpFile();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int get_HelpContextID([In()] int controlID);
        
        /// <summary>
        /// This parameterless Activate returns a window handle as an int through the OLE_HANDLE
        /// alias, so the handle is carried in 32 bits. It overloads the three-argument
        /// IPropertyPage Activate by parameter list.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: ComAliasName("ESRI.ArcGIS.esriSystem.OLE_HANDLE")]
        public virtual extern int Activate();
        #endregion
        
        #region IComPropertyPage Members
        /// <summary>
        /// The same Deactivate signature exists publicly for IPropertyPage, so only this explicit
        /// implementation separates them: a call through an IComPropertyPage reference lands here,
        /// while a call on the class reaches the public one.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        extern void ESRI.ArcGIS.Framework.IComPropertyPage.Deactivate();
        #endregion
        
        #region IComPropertyPage Members
        /// <summary>
        /// Overloads the VARIANT-based Applies by parameter type; this version receives the objects
        /// as an ISet interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool Applies([In()][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.ISet objects);
        
        /// <summary>
        /// Takes the objects as an ISet instead of the count and IUnknown pair used by the
        /// IPropertyPage SetObjects.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetObjects([In()][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.ISet objects);
        
        /// <summary>
        /// Overloads Show(uint nCmdShow) by parameter list; this one takes no show command.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Show();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Hide();
        
        /// <summary>
        /// Apply and Cancel are also implemented explicitly for IComPropertyPage, so calls through
        /// that interface do not reach the public Apply and Cancel above.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        extern void ESRI.ArcGIS.Framework.IComPropertyPage.Apply();
        #endregion

        #region IComPropertyPage Members
        [MethodImpl(MethodImplOptions.InternalCall)]
        extern void ESRI.ArcGIS.Framework.IComPropertyPage.Cancel();
        #endregion

        #region IComPropertyPage2 Members

        /// <summary>
        /// IComPropertyPage2 exposes Title, Priority, Width, Height, PageSite, IsPageDirty and
        /// HelpFile as properties rather than get_ and set_ methods, so they are implemented
        /// explicitly and are reachable only through an IComPropertyPage2 reference. The
        /// InternalCall and marshaling attributes sit on each accessor because the accessors are
        /// what the runtime forwards.
        /// </summary>
        extern string ESRI.ArcGIS.Framework.IComPropertyPage2.Title
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        extern int ESRI.ArcGIS.Framework.IComPropertyPage2.Priority
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }

        extern int ESRI.ArcGIS.Framework.IComPropertyPage2.Width
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        extern int ESRI.ArcGIS.Framework.IComPropertyPage2.Height
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// PageSite has only a setter, so the site can be handed to the page but not read back
        /// through this interface.
        /// </summary>
        extern ESRI.ArcGIS.Framework.IComPropertyPageSite ESRI.ArcGIS.Framework.IComPropertyPage2.PageSite
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }

        extern bool ESRI.ArcGIS.Framework.IComPropertyPage2.IsPageDirty
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }

        extern string ESRI.ArcGIS.Framework.IComPropertyPage2.HelpFile
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// Takes a controlID argument, so it stays a get_ method rather than becoming a property
        /// like the others here.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        extern int ESRI.ArcGIS.Framework.IComPropertyPage2.get_HelpContextID([In()] int controlID);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: ComAliasName("ESRI.ArcGIS.esriSystem.OLE_HANDLE")]
        extern int ESRI.ArcGIS.Framework.IComPropertyPage2.Activate();

        /// <summary>
        /// Deactivate, Applies, SetObjects, Show, Hide, Apply and Cancel are repeated for
        /// IComPropertyPage2 as explicit implementations, keeping calls through each interface on
        /// their own members.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        extern void ESRI.ArcGIS.Framework.IComPropertyPage2.Deactivate();

        [MethodImpl(MethodImplOptions.InternalCall)]
        extern bool ESRI.ArcGIS.Framework.IComPropertyPage2.Applies([In()] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.ISet objects);

        [MethodImpl(MethodImplOptions.InternalCall)]
        extern void ESRI.ArcGIS.Framework.IComPropertyPage2.SetObjects([In()] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.ISet objects);

        [MethodImpl(MethodImplOptions.InternalCall)]
        extern void ESRI.ArcGIS.Framework.IComPropertyPage2.Show();

        [MethodImpl(MethodImplOptions.InternalCall)]
        extern void ESRI.ArcGIS.Framework.IComPropertyPage2.Hide();

        [MethodImpl(MethodImplOptions.InternalCall)]
        extern void ESRI.ArcGIS.Framework.IComPropertyPage2.Apply();

        [MethodImpl(MethodImplOptions.InternalCall)]
        extern void ESRI.ArcGIS.Framework.IComPropertyPage2.Cancel();
        #endregion

        /// <summary>
        /// Declared public and not tied to any interface by explicit implementation; the bool
        /// result uses the default 4-byte BOOL marshaling.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool QueryCancel();
    }

    
    /// <summary>
    /// Creatable coclass with a single interface, so its public DoModal also serves as the
    /// IHistoricalMarkerManager implementation, since the signatures match.
    /// </summary>
    [Guid("281507BA-493D-4DEF-94A7-B0B5550D06FD")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ComImport()]
    public class HistoricalMarkerManagerClass : HistoricalMarkerManager, IHistoricalMarkerManager {
        
        /// <summary>
        /// hParentWnd carries the parent window handle as an int through the OLE_HANDLE alias.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void DoModal([In()] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geodatabase.IHistoricalWorkspace historicalWorkspace, [In()] [ComAliasName("ESRI.ArcGIS.esriSystem.OLE_HANDLE")] int hParentWnd);
    }

    /// <summary>
    /// InterfaceIsIUnknown means calls bind through the vtable in declaration order, so members of
    /// this and the other interfaces must not be reordered, inserted or removed without matching
    /// the native type. Calculate takes no arguments and returns an IEnvelope.
    /// </summary>
    [Guid("28232C3A-D7D8-450C-A1DA-9C1EF5A5A175")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    [ComImport()]
    public interface ICalculator {
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ESRI.ArcGIS.Geometry.IEnvelope Calculate();
    }

    
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    [Guid("4FFEA595-65D7-431A-A102-F8377402DC88")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [ComImport()]
    public interface ICalculatorCallback {
        
        /// <summary>
        /// Both bool parameters and the bool result use the default 4-byte BOOL marshaling.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Status([In()] int rowsWritten, [In()] bool lastStatus);
        
        /// <summary>
        /// Takes the same rowID, bHasOID, errorType and errorMsg as CalculatorWarning, but only
        /// this method also receives bShowPrompt and returns a bool; CalculatorWarning returns
        /// nothing.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool CalculatorError([In()] int rowID, [In()] bool bHasOID, [In()] esriCalculatorErrorType errorType, [In()] bool bShowPrompt, [In()] [MarshalAs(UnmanagedType.BStr)] string errorMsg);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        void CalculatorWarning([In()] int rowID, [In()] bool bHasOID, [In()] esriCalculatorErrorType errorType, [In()] [MarshalAs(UnmanagedType.BStr)] string errorMsg);
    }

    
    [Guid("309194D6-CCEB-11D2-9F24-00C04F6BC886")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    [ComImport()]
    public interface ICalculatorUI {
        
        /// <summary>
        /// The parent window arrives as an int handle, and the result comes back as an IEnvelope.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ESRI.ArcGIS.Geometry.IEnvelope DoModal([In()] [ComAliasName("ESRI.ArcGIS.esriSystem.OLE_HANDLE")] int parentWindow);
    }
    
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    [Guid("504996E3-9ABE-4A42-847D-39D641B7FD41")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [ComImport()]
    public interface ICalculatorUI2 {
        
        /// <summary>
        /// Every property on this interface has only a setter, so the table, selection set, query
        /// filter, callback and field name can be handed over but not read back. DoModal is the
        /// only member that returns a value. The DispId values are not used to bind calls on an
        /// IUnknown-based interface.
        /// </summary>
        [DispId(1610678272)]
        ESRI.ArcGIS.Geodatabase.ITable Table {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        [DispId(1610678273)]
        ESRI.ArcGIS.Geodatabase.ISelectionSet SelectionSet {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        [DispId(1610678274)]
        ESRI.ArcGIS.Geodatabase.IQueryFilter QueryFilter {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        [DispId(1610678275)]
        ITableDataCallback Callback {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// The field name is marshaled as a BSTR.
        /// </summary>
        [DispId(1610678276)]
        string Field {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// Same signature as ICalculatorUI.DoModal, but ICalculatorUI2 does not inherit from
        /// ICalculatorUI, so the two are reached through separate casts.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ESRI.ArcGIS.Geometry.IEnvelope DoModal([In()] [ComAliasName("ESRI.ArcGIS.esriSystem.OLE_HANDLE")] int parentWindow);
    }
    
    /// <summary>
    /// FHidden hides the interface in type-library browsers; it does not change how calls are made.
    /// </summary>
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FHidden 
                | TypeLibTypeFlags.FOleAutomation)]
    [Guid("4657D94F-5FFB-11D3-9F6C-00C04F6BC886")]
    [ComImport()]
    public interface IDefaultTableProperty {
        
        /// <summary>
        /// Readable and writable, unlike the write-only properties elsewhere in this namespace; the
        /// color is passed as an IColor interface in both directions.
        /// </summary>
        [DispId(1610678272)]
        ESRI.ArcGIS.Display.IColor SelectionColor {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }
    }
    
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    [Guid("4147A361-EFC4-11D3-A0A4-00C04F6BC626")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [ComImport()]
    public interface IExportOperation {
        
        /// <summary>
        /// Besides the returned IDatasetName, two results come back through the out parameters
        /// saveProjection and option, so callers must supply both variables.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ESRI.ArcGIS.Geodatabase.IDatasetName GetOptions([In()] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geodatabase.IFeatureClass featureClass, [In()] [MarshalAs(UnmanagedType.BStr)] string layerName, [In()] bool hasSelection, [In()] bool supportMapProjection, [In()] [ComAliasName("ESRI.ArcGIS.esriSystem.OLE_HANDLE")] int parentHWnd, out bool saveProjection, out esriExportTableOptions option);
        
        /// <summary>
        /// The input is described by a dataset name plus a query filter and a selection set, and
        /// the output by a second IDatasetName; parentHWnd is an int handle.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ExportTable([In()] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geodatabase.IDatasetName inputDatasetName, [In()] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geodatabase.IQueryFilter inputQueryFilter, [In()] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geodatabase.ISelectionSet inputSelectionSet, [In()] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geodatabase.IDatasetName outputDatasetName, [In()] [ComAliasName("ESRI.ArcGIS.esriSystem.OLE_HANDLE")] int parentHWnd);
        
        /// <summary>
        /// Differs from ExportTable by also taking an IGeometryDef and by naming the output with an
        /// IFeatureClassName instead of an IDatasetName.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ExportFeatureClass([In()] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geodatabase.IDatasetName inputDatasetName, [In()] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geodatabase.IQueryFilter inputQueryFilter, [In()] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geodatabase.ISelectionSet inputSelectionSet, [In()] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geodatabase.IGeometryDef inputGeometryDef, [In()] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geodatabase.IFeatureClassName outputFClassName, [In()] [ComAliasName("ESRI.ArcGIS.esriSystem.OLE_HANDLE")] int parantHWnd);
    }
    
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FHidden 
                | TypeLibTypeFlags.FOleAutomation)]
    [Guid("2F6E5F8B-B8B1-44BB-B55B-DBAA0321B9C2")]
    [ComImport()]
    public interface IGPCalculatorUI {
        
        /// <summary>
        /// Write-only: the IDETable can be set but not read back through this interface.
        /// </summary>
        [DispId(1610678272)]
        ESRI.ArcGIS.Geodatabase.IDETable DETable {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }
    }
    
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FHidden 
                | TypeLibTypeFlags.FOleAutomation)]
    [Guid("331DC86B-6C88-4A46-A025-9A13BFFF5374")]
    [ComImport()]
    public interface IGPQueryPropertyPage {
        
        /// <summary>
        /// Takes an IDETable and an ITable together in one call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AddDETable([In()] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geodatabase.IDETable pDETable, [In()] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geodatabase.ITable pTable);
    }
    
    [Guid("F5E4DF8B-6CE9-449A-B1CF-B94ACFA41646")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    [ComImport()]
    public interface IHistoricalMarkerManager {
        
        /// <summary>
        /// Same signature as the public DoModal on HistoricalMarkerManagerClass, which implements
        /// this interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DoModal([In()] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geodatabase.IHistoricalWorkspace historicalWorkspace, [In()] [ComAliasName("ESRI.ArcGIS.esriSystem.OLE_HANDLE")] int hParentWnd);
    }
    
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    [Guid("FB895243-121E-11D3-80BA-0080C7625171")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [ComImport()]
    public interface INewVersionDialog {
        
        /// <summary>
        /// Unlike the other DoModal members it takes no parent window handle, and it returns a bool
        /// marshaled as a 4-byte BOOL.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool DoModal();
    }
}
