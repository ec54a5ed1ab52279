/*
 * Declares GeoDatabaseUI types with no bodies: some interfaces merge one base interface with an
 * events interface, others are empty, and the enums have no members, so these types only supply
 * names to implement or refer to.
 */
namespace ESRI.ArcGIS.GeoDatabaseUI
{
    using System.Runtime.InteropServices;

    public interface QueryPropertyPage : IQueryPropertyPage
    {
    }

    public interface GNWeightsPropPage : ESRI.ArcGIS.Framework.IPropertyPage
    {
    }

    public interface HistoricalMarkerManager : IHistoricalMarkerManager
    {
    }

    public interface NewVersionDialog : INewVersionDialog
    {
    }

    /// <summary>
    /// TableView joins the table view methods with the OnCellMove and OnSelectToggle events, so one
    /// reference reaches both.
    /// </summary>
    public interface TableView : ITableView, ITableViewEvents_Event
    {
    }

    public interface VersionManager : IVersionManager, IVersionManagerEvents_Event
    {
    }

    public interface IQueryPropertyPage
    {
    }

    public interface ITableControlWidth
    {
    }

    public interface ITableViewTableFields
    {
    }

    /// <summary>
    /// ComVisible(false) hides this events interface from COM, leaving it to .NET callers.
    /// </summary>
    [ComVisible(false)]
    public interface ITableViewEvents_Event
    {
        event ITableViewEvents_OnCellMoveEventHandler OnCellMove;
        event ITableViewEvents_OnSelectToggleEventHandler OnSelectToggle;
    }

    [ComVisible(false)]
    public interface IVersionManagerEvents_Event
    {
        event IVersionManagerEvents_OnVersionRenamedEventHandler OnVersionRenamed;
        event IVersionManagerEvents_OnVersionDeletedEventHandler OnVersionDeleted;
        event IVersionManagerEvents_OnVersionCreatedEventHandler OnVersionCreated;
    }

    /// <summary>
    /// With no members, this enum defaults to 0 and holds other values only through casts.
    /// </summary>
    public enum esriTableSelectionActions
    {
    }

    public enum esriTVRowInsertPlacement
    {
    }

    public enum esriTableViewOptions
    {
    }

    public enum esriCalculatorErrorType
    {
    }

    public enum esriExportTableOptions
    {
    }
}
