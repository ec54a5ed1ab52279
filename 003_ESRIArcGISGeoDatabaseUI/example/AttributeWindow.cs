using ESRI.ArcGIS.Display;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.Geometry;
using ESRI.ArcGIS.GeoDatabaseUI;

namespace GeoDatabaseUIExample
{
    /// <summary>Shows a feature class in ArcGIS's table window and keeps the rows the user selects there.</summary>
    public class AttributeWindow : ITableViewCallback
    {
        private readonly IFeatureClass m_FeatureClass;
        private readonly ISpatialReference m_SpatialReference;

        public AttributeWindow(IFeatureClass featureClass, ISpatialReference mapSpatialReference)
        {
            m_FeatureClass = featureClass;
            m_SpatialReference = mapSpatialReference;
        }

        /// <summary>The rows last selected in the window.</summary>
        public ISelectionSet Selection { get; private set; }

        /// <summary>Opens the window inside the given parent window.</summary>
        public void Show(int parentHWnd)
        {
            ITableView3 view = new TableViewClass();
            view.Table = (ITable)m_FeatureClass;
            view.ShowAliasNamesInColumnHeadings = true;
            view.Callback = this;
            tagRECT extent = new tagRECT { left = 0, top = 0, right = 640, bottom = 480 };
            view.Show(parentHWnd, ref extent, true);
        }

        public ISpatialReference SpatialReference { get { return m_SpatialReference; } }

        public void SelectionChange(ISelectionSet pSelection, bool newSelectionSet) { Selection = pSelection; }

        public ICursor Search(IQueryFilter pQueryFilter, bool recycling) { return (ICursor)m_FeatureClass.Search(pQueryFilter, recycling); }

        // No map to redraw and no edit session here.
        public void RefreshSelection(IEnvelope pRedrawArea) { }
        public void RefreshDisplay(IEnvelope pRedrawArea) { }
        public void RedrawFeatureLayer(IEnvelope pRedrawArea) { }
        public void StartEditOperation() { }
        public void StopEditOperation(string operationName) { }
        public void EnableEditUndoRedo(bool Enable) { }
        public void AbortEditOperation() { }
        public void ShowRelationshipTable(IRelationshipClass pRelationshipClass, bool showSource, ISelectionSet pOriginSelectionSet) { }
    }
}
