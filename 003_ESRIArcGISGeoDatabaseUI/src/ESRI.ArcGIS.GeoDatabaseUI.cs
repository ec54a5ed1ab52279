/*
 * Wraps a native COM query property page so managed code can create it and drive it through
 * several page-hosting interfaces and query-specific interfaces. Constructing the class activates
 * the native object registered under the class GUID below. Every member is an extern stub that the
 * runtime forwards to the native object's matching interface method, and the class declares no
 * fields, so all page state lives on the native side. Names that occur on more than one interface
 * appear once as public members, while the others are explicit implementations reached only
 * through their own interface. Failure HRESULTs from the native side surface as managed exceptions
 * rather than return codes.
 */
namespace ESRI.ArcGIS.GeoDatabaseUI
{

    /// <summary>
    /// ComImport together with the Guid attribute makes `new QueryPropertyPageClass()` create the
    /// native object by that class id instead of running a managed constructor; FCanCreate marks
    /// the coclass as creatable.
    /// </summary>
    [global::System.Runtime.InteropServices.ComImport()]
    [global::System.Runtime.InteropServices.TypeLibType(global::System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    [global::System.Runtime.InteropServices.ClassInterface(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
    [global::System.Runtime.InteropServices.Guid("7FF5459F-6F59-11D2-A07E-0000F8775BF9")]
    public class QueryPropertyPageClass : QueryPropertyPage, IQueryPropertyPage, global::ESRI.ArcGIS.Framework.IPropertyPage, IQueryPropertyPage2, IQueryPropertyPageFieldInfo, global::ESRI.ArcGIS.Framework.IComPropertyPage, global::ESRI.ArcGIS.Framework.IComPropertyPage2, global::ESRI.ArcGIS.Framework.IPropertyPageContext
    {
        /// <summary>
        /// Hands the hosting site to the native page as an interface pointer, so a managed site
        /// object must implement IPropertyPageSite for the runtime to expose it to native code.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetPageSite([global::System.Runtime.InteropServices.In()][global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::ESRI.ArcGIS.Framework.IPropertyPageSite pPageSite);
        /// <summary>
        /// The parent window travels by reference as a remotable handle struct, and bModal is
        /// marshaled as a plain int with no bool conversion, so the caller chooses the integer
        /// value itself.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void Activate([global::System.Runtime.InteropServices.In()][global::System.Runtime.InteropServices.ComAliasName("ESRI.ArcGIS.Framework.wireHWND")] ref global::ESRI.ArcGIS.Framework._RemotableHandle hWndParent, [global::System.Runtime.InteropServices.In()] ref global::ESRI.ArcGIS.Display.tagRECT pRect, [global::System.Runtime.InteropServices.In()] int bModal);
        /// <summary>
        /// This public Deactivate is the one a class-typed reference reaches; the IComPropertyPage
        /// and IComPropertyPage2 versions are separate explicit members further down.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void Deactivate();
        /// <summary>
        /// The page info struct comes back through an out parameter, so the caller does not need to
        /// initialize it first.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void GetPageInfo(out global::ESRI.ArcGIS.Framework.tagPROPPAGEINFO pPageInfo);
        /// <summary>
        /// cObjects is the count of IUnknown pointers the native side reads, starting at ppUnk.
        /// This overload differs from SetObjects(ISet) further down, which takes a set instead of a
        /// count and a pointer.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetObjects([global::System.Runtime.InteropServices.In()] uint cObjects, [global::System.Runtime.InteropServices.In()][global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.IUnknown)] ref object ppUnk);
        /// <summary>
        /// Takes the show command as an unsigned int; the parameterless Show further down is a
        /// different overload with a different signature.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void Show([global::System.Runtime.InteropServices.In()] uint nCmdShow);
        /// <summary>
        /// The new rectangle is passed by reference as a tagRECT.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void Move([global::System.Runtime.InteropServices.In()] ref global::ESRI.ArcGIS.Display.tagRECT pRect);
        /// <summary>
        /// Declared void, so the caller sees only success or a thrown exception; the dirty flag as
        /// a bool is read through get_IsPageDirty.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void IsPageDirty();
        /// <summary>
        /// A class-typed call reaches this Apply; the IComPropertyPage and IComPropertyPage2
        /// versions are explicit members reached by casting.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void Apply();
        /// <summary>
        /// Unlike the other strings in this class, the help directory is marshaled as LPWStr, a
        /// null-terminated UTF-16 pointer, rather than as a BSTR.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void Help([global::System.Runtime.InteropServices.In()][global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.LPWStr)] string pszHelpDir);
        /// <summary>
        /// The message is handed over as a tagMSG passed by reference.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void TranslateAccelerator([global::System.Runtime.InteropServices.In()] ref global::ESRI.ArcGIS.Framework.tagMSG pMsg);
        /// <summary>
        /// IPropertyPageContext's priority getter is explicit, so it is reached only through that
        /// interface, while the public get_Priority further down is what a class-typed reference
        /// calls.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] extern int ESRI.ArcGIS.Framework.IPropertyPageContext.get_Priority();
        /// <summary>
        /// All IQueryPropertyPage2 members are explicit, so callers must cast to that interface;
        /// ExpressionLabel, Table, Expression and Callback are write-only, and their string values
        /// go to native code as BSTRs.
        /// </summary>
        extern string IQueryPropertyPage2.ExpressionLabel { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][param: global::System.Runtime.InteropServices.In()][param: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] set; }
        /// <summary>
        /// The table is passed to the native page as an ITable interface pointer.
        /// </summary>
        extern global::ESRI.ArcGIS.Geodatabase.ITable IQueryPropertyPage2.Table { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][param: global::System.Runtime.InteropServices.In()][param: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] set; }
        extern string IQueryPropertyPage2.Expression { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][param: global::System.Runtime.InteropServices.In()][param: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] set; }
        /// <summary>
        /// QueryFilter is the only readable IQueryPropertyPage2 member; the native interface
        /// pointer it returns comes back wrapped by the runtime as an IQueryFilter.
        /// </summary>
        extern global::ESRI.ArcGIS.Geodatabase.IQueryFilter IQueryPropertyPage2.QueryFilter { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] get; }
        /// <summary>
        /// A managed ITableDataCallback implementation set here is exposed to native code through a
        /// COM callable wrapper.
        /// </summary>
        extern global::ESRI.ArcGIS.GeoDatabaseUI.ITableDataCallback IQueryPropertyPage2.Callback { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][param: global::System.Runtime.InteropServices.In()][param: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] set; }
        /// <summary>
        /// Takes no arguments and returns nothing, so failure shows only as an exception.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void FreeCursors();
        /// <summary>
        /// Passes a field name as a BSTR together with an IFieldInfo interface pointer for that
        /// field.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetFieldInfo([global::System.Runtime.InteropServices.In()][global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string fieldName, [global::System.Runtime.InteropServices.In()][global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::ESRI.ArcGIS.Geodatabase.IFieldInfo pFieldInfo);
        /// <summary>
        /// Takes no arguments; as with the other void stubs, a failure HRESULT becomes an
        /// exception.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void RemoveAllFieldInfos();
        /// <summary>
        /// Takes no arguments and returns nothing, so the caller learns only whether the call
        /// succeeded.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void RefreshFields();
        /// <summary>
        /// SpecialName accessor methods such as this one are called as ordinary methods from C#,
        /// for example set_Title("x"), while the Title property form is the explicit
        /// IComPropertyPage2 member further down.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialName()]
        public virtual extern void set_Title([global::System.Runtime.InteropServices.In()][global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string Title);
        /// <summary>
        /// Returns the title as a BSTR that the runtime converts to a managed string.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialName()]
        [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
        public virtual extern string get_Title();
        /// <summary>
        /// Priority is a plain int here with no range checking on the managed side.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialName()]
        public virtual extern void set_Priority([global::System.Runtime.InteropServices.In()] int Priority);
        /// <summary>
        /// A class-typed reference reaches this getter; the IPropertyPageContext and
        /// IComPropertyPage2 priority getters are explicit.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialName()]
        public virtual extern int get_Priority();
        /// <summary>
        /// Width has only a getter, so it cannot be set from managed code.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialName()]
        public virtual extern int get_Width();
        /// <summary>
        /// Height is read-only, like Width.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialName()]
        public virtual extern int get_Height();
        /// <summary>
        /// The page site is write-only; the site object is passed as an IComPropertyPageSite
        /// interface pointer.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialName()]
        public virtual extern void set_PageSite([global::System.Runtime.InteropServices.In()][global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::ESRI.ArcGIS.Framework.IComPropertyPageSite p0);
        /// <summary>
        /// By default COM interop marshals this bool as a VARIANT_BOOL, converting it to a managed
        /// bool.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialName()]
        public virtual extern bool get_IsPageDirty();
        /// <summary>
        /// The help file path comes back as a BSTR.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialName()]
        [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
        public virtual extern string get_HelpFile();
        /// <summary>
        /// The help context id is looked up per control, so controlID selects which control's id is
        /// returned.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialName()]
        public virtual extern int get_HelpContextID([global::System.Runtime.InteropServices.In()] int controlID);
        /// <summary>
        /// This parameterless Activate returns an int typed through the OLE_HANDLE alias, unlike
        /// the three-argument Activate above, which returns nothing.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.ComAliasName("ESRI.ArcGIS.esriSystem.OLE_HANDLE")]
        public virtual extern int Activate();
        /// <summary>
        /// Reached only by casting to IComPropertyPage, because the public Deactivate serves a
        /// class-typed reference.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        extern void ESRI.ArcGIS.Framework.IComPropertyPage.Deactivate();
        /// <summary>
        /// Takes the candidate objects as an ISet interface pointer and returns a bool; the
        /// overload further down takes a VARIANT instead.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern bool Applies([global::System.Runtime.InteropServices.In()][global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::ESRI.ArcGIS.esriSystem.ISet objects);
        /// <summary>
        /// This ISet overload is what a class-typed reference reaches when it passes a set; the
        /// IComPropertyPage2 version is explicit.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SetObjects([global::System.Runtime.InteropServices.In()][global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::ESRI.ArcGIS.esriSystem.ISet objects);
        /// <summary>
        /// This parameterless Show is separate from Show(uint) above.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void Show();
        /// <summary>
        /// Hide takes no arguments and pairs with the parameterless Show.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void Hide();
        /// <summary>
        /// Reached only through IComPropertyPage, since the public Apply serves a class-typed call.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        extern void ESRI.ArcGIS.Framework.IComPropertyPage.Apply();
        /// <summary>
        /// The Cancel calls reachable through IComPropertyPage2 and IPropertyPageContext are
        /// explicit members, so this public one is the one a class-typed reference reaches.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void Cancel();
        /// <summary>
        /// The IComPropertyPage2 properties are explicit, so these are used through a cast, while a
        /// class-typed reference uses the get_ and set_ methods above.
        /// </summary>
        extern string ESRI.ArcGIS.Framework.IComPropertyPage2.Title { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] get; [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][param: global::System.Runtime.InteropServices.In()][param: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] set; }
        extern int ESRI.ArcGIS.Framework.IComPropertyPage2.Priority { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][param: global::System.Runtime.InteropServices.In()] set; }
        /// <summary>
        /// Width and Height expose getters only, like their public accessor methods.
        /// </summary>
        extern int ESRI.ArcGIS.Framework.IComPropertyPage2.Width { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }
        extern int ESRI.ArcGIS.Framework.IComPropertyPage2.Height { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// PageSite is write-only on IComPropertyPage2.
        /// </summary>
        extern global::ESRI.ArcGIS.Framework.IComPropertyPageSite ESRI.ArcGIS.Framework.IComPropertyPage2.PageSite { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][param: global::System.Runtime.InteropServices.In()][param: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] set; }
        /// <summary>
        /// IsPageDirty here returns the dirty flag as a bool, unlike the void IsPageDirty method
        /// above.
        /// </summary>
        extern bool ESRI.ArcGIS.Framework.IComPropertyPage2.IsPageDirty { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }
        extern string ESRI.ArcGIS.Framework.IComPropertyPage2.HelpFile { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] get; }
        /// <summary>
        /// The IComPropertyPage2 help context id keeps its accessor form with a control id
        /// parameter, since properties with parameters cannot be written as C# properties.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.CompilerServices.SpecialName()]
        extern int ESRI.ArcGIS.Framework.IComPropertyPage2.get_HelpContextID([global::System.Runtime.InteropServices.In()] int controlID);
        /// <summary>
        /// The IComPropertyPage2 form of the handle-returning Activate.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.ComAliasName("ESRI.ArcGIS.esriSystem.OLE_HANDLE")]
        extern int ESRI.ArcGIS.Framework.IComPropertyPage2.Activate();
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        extern void ESRI.ArcGIS.Framework.IComPropertyPage2.Deactivate();
        /// <summary>
        /// The IComPropertyPage2 form of the ISet Applies check, reached only by casting.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        extern bool ESRI.ArcGIS.Framework.IComPropertyPage2.Applies([global::System.Runtime.InteropServices.In()][global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::ESRI.ArcGIS.esriSystem.ISet objects);
        /// <summary>
        /// The IComPropertyPage2 form of SetObjects with a set.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        extern void ESRI.ArcGIS.Framework.IComPropertyPage2.SetObjects([global::System.Runtime.InteropServices.In()][global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::ESRI.ArcGIS.esriSystem.ISet objects);
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        extern void ESRI.ArcGIS.Framework.IComPropertyPage2.Show();
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        extern void ESRI.ArcGIS.Framework.IComPropertyPage2.Hide();
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        extern void ESRI.ArcGIS.Framework.IComPropertyPage2.Apply();
        /// <summary>
        /// The IComPropertyPage2 form of Cancel.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        extern void ESRI.ArcGIS.Framework.IComPropertyPage2.Cancel();
        /// <summary>
        /// Returns a bool from the native page; false or true is the only result besides a thrown
        /// exception.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern bool QueryCancel();
        /// <summary>
        /// The object is marshaled as a VARIANT, so any value that can be converted to a VARIANT
        /// can be passed, unlike the ISet overload.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern bool Applies([global::System.Runtime.InteropServices.In()][global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object unkArray);
        /// <summary>
        /// Both the kind argument and the result are marshaled as VARIANTs and come back as a plain
        /// object that the caller must cast.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        public virtual extern object CreateCompatibleObject([global::System.Runtime.InteropServices.In()][global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object kind);
        /// <summary>
        /// The object is passed as a VARIANT and the call returns nothing.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void QueryObject([global::System.Runtime.InteropServices.In()][global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object theObject);
        /// <summary>
        /// The help file is returned as a BSTR and depends on the control id passed in.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
        public virtual extern string GetHelpFile([global::System.Runtime.InteropServices.In()] int controlID);
        /// <summary>
        /// Returns an int help id for the given control id.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern int GetHelpId([global::System.Runtime.InteropServices.In()] int controlID);
        /// <summary>
        /// Reached only by casting to IPropertyPageContext; the public Cancel serves a class-typed
        /// reference.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        extern void ESRI.ArcGIS.Framework.IPropertyPageContext.Cancel();
    }
}
