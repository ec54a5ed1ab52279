' Stand-in for ArcObjects (ArcGIS Desktop): namespace ESRI.ArcGIS.Geodatabase, feature classes kept in memory.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geometry

Namespace ESRI.ArcGIS.Geodatabase

    Public Enum esriFieldType
        esriFieldTypeDouble = 3
        esriFieldTypeString = 4
        esriFieldTypeOID = 6
        esriFieldTypeGeometry = 7
    End Enum

    Public Enum esriFeatureType
        esriFTSimple = 1
    End Enum

    Public Enum esriDatasetType
        esriDTFeatureClass = 5
    End Enum

    Public Enum rstResamplingTypes
        RSP_BilinearInterpolation = 1
    End Enum

    Public Interface IField
    End Interface

    Public Interface IFieldEdit
        Inherits IField
        Property Name As String
        Property Type As esriFieldType
        Property Length As Integer
        Property GeometryDef As IGeometryDef
    End Interface

    Public Class Field
        Implements IFieldEdit
        Public Property Name As String Implements IFieldEdit.Name
        Public Property Type As esriFieldType Implements IFieldEdit.Type
        Public Property Length As Integer Implements IFieldEdit.Length
        Public Property GeometryDef As IGeometryDef Implements IFieldEdit.GeometryDef
    End Class

    Public Class FieldClass
        Inherits Field
    End Class

    Public Interface IFields
        Function FindField(name As String) As Integer
    End Interface

    Public Interface IFieldsEdit
        Sub AddField(field As IField)
    End Interface

    Public Class Fields
        Implements IFields, IFieldsEdit
        Friend ReadOnly m_Items As New List(Of Field)

        Public Function FindField(name As String) As Integer Implements IFields.FindField
            Return m_Items.FindIndex(Function(p_Field) String.Equals(p_Field.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Sub AddField(field As IField) Implements IFieldsEdit.AddField
            m_Items.Add(DirectCast(field, Field))
        End Sub
    End Class

    Public Interface IGeometryDef
    End Interface

    Public Interface IGeometryDefEdit
        Inherits IGeometryDef
        Property GeometryType As esriGeometryType
        Property SpatialReference As ISpatialReference
        Property GridCount As Integer
        Property GridSize(index As Integer) As Double
    End Interface

    Public Class GeometryDef
        Implements IGeometryDefEdit
        Public Property GeometryType As esriGeometryType Implements IGeometryDefEdit.GeometryType
        Public Property SpatialReference As ISpatialReference Implements IGeometryDefEdit.SpatialReference
        Public Property GridCount As Integer Implements IGeometryDefEdit.GridCount

        ''' <summary>
        ''' The getter always gives 0 and the setter drops the value, where ArcObjects keeps a size
        ''' for each grid index.
        ''' </summary>
        Public Property GridSize(index As Integer) As Double Implements IGeometryDefEdit.GridSize
            Get
                Return 0
            End Get
            Set(value As Double)
            End Set
        End Property
    End Class

    Public Interface IQueryFilter
        Property WhereClause As String
    End Interface

    Public Class QueryFilter
        Implements IQueryFilter
        Public Property WhereClause As String = "" Implements IQueryFilter.WhereClause
    End Class

    Public Class QueryFilterClass
        Inherits QueryFilter
    End Class

    Public Interface IRow
        ReadOnly Property Fields As IFields
        Property Value(index As Integer) As Object
        Sub Store()
    End Interface

    Public Interface IFeature
        Inherits IRow
        Property Shape As IGeometry
    End Interface

    Public Class Feature
        Implements IFeature
        Private ReadOnly m_Class As FeatureClass
        Private ReadOnly m_Values As New Dictionary(Of Integer, Object)
        Public ReadOnly Property OID As Integer
        Public Property Shape As IGeometry Implements IFeature.Shape

        Friend Sub New(p_Class As FeatureClass, p_OID As Integer)
            m_Class = p_Class
            OID = p_OID
            m_Values(p_Class.m_Fields.m_Items.FindIndex(Function(p_Field) p_Field.Type = esriFieldType.esriFieldTypeOID)) = p_OID
        End Sub

        Public ReadOnly Property Fields As IFields Implements IRow.Fields
            Get
                Return m_Class.m_Fields
            End Get
        End Property

        Public Property Value(index As Integer) As Object Implements IRow.Value
            Get
                ' A field never set gives Nothing, where ArcObjects hands a null field value to
                ' .NET as DBNull.
                Return If(m_Values.ContainsKey(index), m_Values(index), Nothing)
            End Get
            Set(value As Object)
                m_Values(index) = value
            End Set
        End Property

        Public Sub Store() Implements IRow.Store
            If Not m_Class.m_Rows.Contains(Me) Then m_Class.m_Rows.Add(Me)
        End Sub

        Friend Function CopyFor(p_Class As FeatureClass) As Feature
            Dim l_Copy As New Feature(p_Class, OID) With {.Shape = If(TypeOf Shape Is IClone, CType(CType(Shape, IClone).Clone(), IGeometry), Shape)}
            For Each l_Value In m_Values
                l_Copy.m_Values(l_Value.Key) = l_Value.Value
            Next
            Return l_Copy
        End Function
    End Class

    Public Interface IFeatureCursor
        Function NextFeature() As IFeature
    End Interface

    Public Class FeatureCursor
        Implements IFeatureCursor
        Private ReadOnly m_Features As Queue(Of Feature)

        Friend Sub New(p_Features As IEnumerable(Of Feature))
            m_Features = New Queue(Of Feature)(p_Features)
        End Sub

        Public Function NextFeature() As IFeature Implements IFeatureCursor.NextFeature
            Return If(m_Features.Count > 0, m_Features.Dequeue(), Nothing)
        End Function
    End Class

    Public Interface IDataset
        ReadOnly Property Name As String
        ReadOnly Property Workspace As IWorkspace
    End Interface

    Public Interface IFeatureClass
        Sub AddField(field As IField)
        Function Search(filter As IQueryFilter, recycling As Boolean) As IFeatureCursor
    End Interface

    Public Interface ITable
        Function CreateRow() As IRow
        Sub DeleteSearchedRows(queryFilter As IQueryFilter)
        Function RowCount(queryFilter As IQueryFilter) As Integer
    End Interface

    ' The rows live in memory; a where clause is "", "FIELD = n", "FIELD >= n" or "FIELD = 'text'".
    Public Class FeatureClass
        Implements IFeatureClass, ITable, IDataset
        Friend ReadOnly m_Fields As Fields
        Friend ReadOnly m_Rows As New List(Of Feature)
        Private m_NextOID As Integer = 1
        Public ReadOnly Property Name As String Implements IDataset.Name
        Public ReadOnly Property Workspace As IWorkspace Implements IDataset.Workspace

        Friend Sub New(p_Name As String, p_Fields As IFields, p_Workspace As IWorkspace)
            Name = p_Name
            m_Fields = DirectCast(p_Fields, Fields)
            Workspace = p_Workspace
        End Sub

        Public Sub AddField(field As IField) Implements IFeatureClass.AddField
            m_Fields.AddField(field)
        End Sub

        ''' <summary>
        ''' recycling is ignored and the cursor hands out the stored Feature objects themselves, so
        ''' edits show in the class before Store; ArcObjects reuses one object per fetch when
        ''' recycling is True and needs Store to keep changes.
        ''' </summary>
        Public Function Search(filter As IQueryFilter, recycling As Boolean) As IFeatureCursor Implements IFeatureClass.Search
            Return New FeatureCursor(m_Rows.Where(Function(p_Row) Matches(p_Row, filter)))
        End Function

        Public Function CreateRow() As IRow Implements ITable.CreateRow
            m_NextOID += 1
            Return New Feature(Me, m_NextOID - 1)
        End Function

        Public Sub DeleteSearchedRows(queryFilter As IQueryFilter) Implements ITable.DeleteSearchedRows
            m_Rows.RemoveAll(Function(p_Row) Matches(p_Row, queryFilter))
        End Sub

        Public Function RowCount(queryFilter As IQueryFilter) As Integer Implements ITable.RowCount
            Return m_Rows.Where(Function(p_Row) Matches(p_Row, queryFilter)).Count()
        End Function

        Friend Function GetFeatures(p_OIDs As IEnumerable(Of Integer)) As IEnumerable(Of Feature)
            Return m_Rows.Where(Function(p_Row) p_OIDs.Contains(p_Row.OID))
        End Function

        Friend Sub CopyTo(p_Workspace As IFeatureWorkspace)
            ' The copy shares this class's Fields object, so a field added to either class shows
            ' in both, unlike ArcObjects, which gives each feature class its own fields.
            Dim l_Copy = DirectCast(p_Workspace.CreateFeatureClass(Name, m_Fields, Nothing, Nothing, esriFeatureType.esriFTSimple, "Shape", ""), FeatureClass)
            l_Copy.m_NextOID = m_NextOID
            l_Copy.m_Rows.AddRange(m_Rows.Select(Function(p_Row) p_Row.CopyFor(l_Copy)))
        End Sub

        Private Function Matches(p_Row As Feature, p_Filter As IQueryFilter) As Boolean
            If p_Filter Is Nothing OrElse String.IsNullOrEmpty(p_Filter.WhereClause) Then Return True
            Dim l_Match = Regex.Match(p_Filter.WhereClause, "^\s*(\w+)\s*(>=|=)\s*(?:'((?:[^']|'')*)'|(\S+))\s*$")
            Dim l_Value = p_Row.Value(m_Fields.FindField(l_Match.Groups(1).Value))
            If l_Match.Groups(3).Success Then Return CStr(l_Value) = l_Match.Groups(3).Value.Replace("''", "'")
            Dim l_Compare = Convert.ToDouble(l_Value, CultureInfo.InvariantCulture).CompareTo(Double.Parse(l_Match.Groups(4).Value, CultureInfo.InvariantCulture))
            Return If(l_Match.Groups(2).Value = "=", l_Compare = 0, l_Compare >= 0)
        End Function
    End Class

    Public Interface IEnumDataset
        Function [Next]() As IDataset
    End Interface

    Public Class EnumDataset
        Implements IEnumDataset
        Private ReadOnly m_Datasets As Queue(Of IDataset)

        Friend Sub New(p_Datasets As IEnumerable(Of IDataset))
            m_Datasets = New Queue(Of IDataset)(p_Datasets)
        End Sub

        Public Function [Next]() As IDataset Implements IEnumDataset.Next
            Return If(m_Datasets.Count > 0, m_Datasets.Dequeue(), Nothing)
        End Function
    End Class

    Public Interface IWorkspace
        ReadOnly Property ConnectionProperties As IPropertySet
        ReadOnly Property PathName As String
        Function Datasets(datasetType As esriDatasetType) As IEnumDataset
    End Interface

    Public Interface IFeatureWorkspace
        Function OpenFeatureClass(name As String) As IFeatureClass
        Function CreateFeatureClass(name As String, fields As IFields, clsid As UID, extClsid As UID, featureType As esriFeatureType, shapeFieldName As String, configKeyword As String) As IFeatureClass
    End Interface

    ' A geodatabase: its feature classes by name.
    Public Class Workspace
        Implements IWorkspace, IFeatureWorkspace
        Private ReadOnly m_Classes As New Dictionary(Of String, FeatureClass)(StringComparer.OrdinalIgnoreCase)
        Public ReadOnly Property PathName As String Implements IWorkspace.PathName
        Public ReadOnly Property ConnectionProperties As IPropertySet = New PropertySet Implements IWorkspace.ConnectionProperties

        Public Sub New(p_Path As String)
            PathName = p_Path
            ConnectionProperties.SetProperty("DATABASE", p_Path)
        End Sub

        Public Function OpenFeatureClass(name As String) As IFeatureClass Implements IFeatureWorkspace.OpenFeatureClass
            ' A missing name gives Nothing, where ArcObjects raises a COM error.
            Return If(m_Classes.ContainsKey(name), m_Classes(name), Nothing)
        End Function

        Public Function CreateFeatureClass(name As String, fields As IFields, clsid As UID, extClsid As UID, featureType As esriFeatureType, shapeFieldName As String, configKeyword As String) As IFeatureClass Implements IFeatureWorkspace.CreateFeatureClass
            ' An existing class of the same name is replaced, and clsid, extClsid, shapeFieldName
            ' and configKeyword are ignored; ArcObjects raises an error when the name is taken.
            m_Classes(name) = New FeatureClass(name, fields, Me)
            Return m_Classes(name)
        End Function

        Public Function Datasets(datasetType As esriDatasetType) As IEnumDataset Implements IWorkspace.Datasets
            ' datasetType is ignored and every class is listed, unlike ArcObjects, which lists
            ' only datasets of that type.
            Return New EnumDataset(m_Classes.Values)
        End Function
    End Class

    Public Interface IWorkspaceFactory
        Function IsWorkspace(fileName As String) As Boolean
        Function Create(parentDirectory As String, name As String, connectionProperties As IPropertySet, hWnd As Integer) As IWorkspaceName
        Function OpenFromFile(fileName As String, hWnd As Integer) As IWorkspace
    End Interface

    Public Interface IWorkspaceName
        Property ConnectionProperties As IPropertySet
        Property WorkspaceFactoryProgID As String
    End Interface

    Public Class WorkspaceName
        Implements IWorkspaceName, IName
        Public Property ConnectionProperties As IPropertySet Implements IWorkspaceName.ConnectionProperties
        Public Property WorkspaceFactoryProgID As String Implements IWorkspaceName.WorkspaceFactoryProgID

        Public Function Open() As Object Implements IName.Open
            ' This always opens through FileGDBWorkspaceFactory, whatever WorkspaceFactoryProgID
            ' holds, where ArcObjects uses the factory that ProgID names.
            Return New DataSourcesGDB.FileGDBWorkspaceFactory().OpenFromFile(CStr(ConnectionProperties.GetProperty("DATABASE")), 0)
        End Function
    End Class

    Public Interface IDatasetName
        Property WorkspaceName As IWorkspaceName
        Property Name As String
    End Interface

    Public Interface IFeatureClassName
    End Interface

    Public Class FeatureClassName
        Implements IFeatureClassName, IDatasetName, IName
        Public Property WorkspaceName As IWorkspaceName Implements IDatasetName.WorkspaceName
        Public Property Name As String Implements IDatasetName.Name

        Public Function Open() As Object Implements IName.Open
            Return CType(CType(WorkspaceName, IName).Open(), IFeatureWorkspace).OpenFeatureClass(Name)
        End Function
    End Class

    Public Interface IEnumNameMapping
    End Interface

    Public Class EnumNameMapping
        Implements IEnumNameMapping
        Friend ReadOnly m_Names As New List(Of IName)
    End Class

    Public Interface IGeoDBDataTransfer
        Function GenerateNameMapping(fromName As IEnumName, toName As IName, ByRef enumNameMapping As IEnumNameMapping) As Boolean
        Sub Transfer(fromNameMapping As IEnumNameMapping, toName As IName)
    End Interface

    ' Copies feature classes between workspaces; a name already present in the target is a conflict.
    Public Class GeoDBDataTransfer
        Implements IGeoDBDataTransfer

        ''' <summary>
        ''' The mapping holds only the source names, with no target names to rename on conflict as
        ''' in ArcObjects; the result is True when any name already exists in the target.
        ''' </summary>
        Public Function GenerateNameMapping(fromName As IEnumName, toName As IName, ByRef enumNameMapping As IEnumNameMapping) As Boolean Implements IGeoDBDataTransfer.GenerateNameMapping
            Dim l_Mapping As New EnumNameMapping
            Dim l_Target = CType(toName.Open(), IFeatureWorkspace)
            Dim l_Conflict As Boolean = False
            fromName.Reset()
            Dim l_Name = fromName.Next()
            While l_Name IsNot Nothing
                l_Mapping.m_Names.Add(l_Name)
                l_Conflict = l_Conflict OrElse l_Target.OpenFeatureClass(CType(l_Name, IDatasetName).Name) IsNot Nothing
                l_Name = fromName.Next()
            End While
            enumNameMapping = l_Mapping
            Return l_Conflict
        End Function

        ''' <summary>
        ''' Each class is written under its own name and replaces any class of that name in the
        ''' target, whereas ArcObjects writes each one under the target name held in the mapping.
        ''' </summary>
        Public Sub Transfer(fromNameMapping As IEnumNameMapping, toName As IName) Implements IGeoDBDataTransfer.Transfer
            Dim l_Target = CType(toName.Open(), IFeatureWorkspace)
            For Each l_Name In DirectCast(fromNameMapping, EnumNameMapping).m_Names
                DirectCast(l_Name.Open(), FeatureClass).CopyTo(l_Target)
            Next
        End Sub
    End Class

    Public Interface IEnumIDs
        Function [Next]() As Integer
    End Interface

    Public Class EnumIDs
        Implements IEnumIDs
        Private ReadOnly m_IDs As Queue(Of Integer)

        Friend Sub New(p_IDs As IEnumerable(Of Integer))
            m_IDs = New Queue(Of Integer)(p_IDs)
        End Sub

        Public Function [Next]() As Integer Implements IEnumIDs.Next
            Return If(m_IDs.Count > 0, m_IDs.Dequeue(), -1)
        End Function
    End Class

    Public Interface ISelectionSet
        ReadOnly Property IDs As IEnumIDs
    End Interface

    ' The object ids the host selected.
    Public Class SelectionSet
        Implements ISelectionSet
        Public ReadOnly Property OIDs As New List(Of Integer)

        Public ReadOnly Property IDs As IEnumIDs Implements ISelectionSet.IDs
            Get
                Return New EnumIDs(OIDs)
            End Get
        End Property
    End Class

    Public Interface IEnumFeature
        Function [Next]() As IFeature
    End Interface

    Public Interface IEnumFeatureSetup
        Property AllFields As Boolean
    End Interface

    Public Interface IRasterDataset
        Function CreateDefaultRaster() As IRaster
    End Interface

    Public Interface IRasterWorkspace2
        Function OpenRasterDataset(name As String) As IRasterDataset
    End Interface

    Public Interface IRasterBandCollection
        Sub AppendBands(bands As IRasterDataset)
    End Interface

    Public Interface IRaster
        Property ResampleMethod As rstResamplingTypes
    End Interface

    Public Interface IRaster2
        Property GeodataXform As IGeodataXform
    End Interface

    Public Interface IRasterProps
        Property NoDataValue As Object
        Property Width As Integer
        Property Height As Integer
        Property Extent As IEnvelope
    End Interface

    Public Interface IRasterDefaultProps
        ReadOnly Property DefaultPixelWidth As Double
        ReadOnly Property DefaultPixelHeight As Double
    End Interface

    Public Interface ISaveAs2
        Function SaveAs(name As String, location As IWorkspace, format As String) As IDataset
    End Interface

End Namespace
