' Stand-in for ArcObjects (ArcGIS Desktop): the types that ESRI.ArcGIS.GeoDatabaseUI names and the
' plug-in does not, in the form in which that library implements them (accessor methods where it writes them).
Imports System.Runtime.InteropServices

Namespace ESRI.ArcGIS.Framework

    Public Interface IPropertyPage
        Sub SetPageSite(pPageSite As IPropertyPageSite)
        Sub Activate(ByRef hWndParent As _RemotableHandle, ByRef pRect As Display.tagRECT, bModal As Integer)
        Sub Deactivate()
        Sub GetPageInfo(<Out> ByRef pPageInfo As tagPROPPAGEINFO)
        Sub SetObjects(cObjects As UInteger, ByRef ppUnk As Object)
        Sub Show(nCmdShow As UInteger)
        Sub Move(ByRef pRect As Display.tagRECT)
        Sub IsPageDirty()
        Sub Apply()
        Sub Help(pszHelpDir As String)
        Sub TranslateAccelerator(ByRef pMsg As tagMSG)
    End Interface

    Public Interface IPropertyPageContext
        Function get_Priority() As Integer
        Function Applies(unkArray As Object) As Boolean
        Function CreateCompatibleObject(kind As Object) As Object
        Sub QueryObject(theObject As Object)
        Function GetHelpFile(controlID As Integer) As String
        Function GetHelpId(controlID As Integer) As Integer
        Sub Cancel()
    End Interface

    Public Interface IComPropertyPage
        Function get_Title() As String
        Sub set_Title(Title As String)
        Function get_Priority() As Integer
        Sub set_Priority(Priority As Integer)
        Function get_Width() As Integer
        Function get_Height() As Integer
        Sub set_PageSite(p0 As IComPropertyPageSite)
        Function get_IsPageDirty() As Boolean
        Function get_HelpFile() As String
        Function get_HelpContextID(controlID As Integer) As Integer
        Function Activate() As Integer
        Sub Deactivate()
        Function Applies(objects As esriSystem.ISet) As Boolean
        Sub SetObjects(objects As esriSystem.ISet)
        Sub Show()
        Sub Hide()
        Sub Apply()
        Sub Cancel()
    End Interface

    Public Interface IComPropertyPage2
        Property Title As String
        Property Priority As Integer
        ReadOnly Property Width As Integer
        ReadOnly Property Height As Integer
        WriteOnly Property PageSite As IComPropertyPageSite
        ReadOnly Property IsPageDirty As Boolean
        ReadOnly Property HelpFile As String
        Function get_HelpContextID(controlID As Integer) As Integer
        Function Activate() As Integer
        Sub Deactivate()
        Function Applies(objects As esriSystem.ISet) As Boolean
        Sub SetObjects(objects As esriSystem.ISet)
        Sub Show()
        Sub Hide()
        Sub Apply()
        Sub Cancel()
        Function QueryCancel() As Boolean
    End Interface

    ''' <summary>
    ''' These interfaces declare no members here, though the ArcObjects ones each have methods of
    ''' their own.
    ''' </summary>
    Public Interface IPropertyPageSite : End Interface
    Public Interface IComPropertyPageSite : End Interface

    ''' <summary>
    ''' Each of these structures keeps only its first field; the Windows and OLE structures they
    ''' imitate have more.
    ''' </summary>
    Public Structure _RemotableHandle
        Public fContext As Integer
    End Structure

    Public Structure tagPROPPAGEINFO
        Public cb As UInteger
    End Structure

    Public Structure tagMSG
        Public hwnd As Integer
    End Structure

End Namespace

Namespace ESRI.ArcGIS.Display

    Public Structure tagRECT
        Public left, top, right, bottom As Integer
    End Structure

    Public Interface IConnectionPointContainer
        Sub EnumConnectionPoints(<Out> ByRef ppEnum As IEnumConnectionPoints)
        Sub FindConnectionPoint(ByRef riid As Guid, <Out> ByRef ppCP As IConnectionPoint)
    End Interface

    ''' <summary>
    ''' These interfaces are memberless here too, unlike their ArcObjects counterparts.
    ''' </summary>
    Public Interface IDisplay : End Interface
    Public Interface IEnumConnectionPoints : End Interface
    Public Interface IConnectionPoint : End Interface

End Namespace

Namespace ESRI.ArcGIS.Geodatabase

    ''' <summary>
    ''' These interfaces are memberless here, unlike the ArcObjects interfaces of these names.
    ''' </summary>
    Public Interface IFieldInfo : End Interface
    Public Interface ICursor : End Interface
    Public Interface IRelationshipClass : End Interface
    Public Interface IVersionedWorkspace : End Interface
    Public Interface IVersion : End Interface
    Public Interface IHistoricalWorkspace : End Interface
    Public Interface IDETable : End Interface

End Namespace

Namespace ESRI.ArcGIS.esriSystem

    Public Interface ISet : End Interface

End Namespace
