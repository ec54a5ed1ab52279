Imports System.IO
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geometry

Public Class DFeatureClassManager
    ''' <summary>
    ''' Name of the class to open or create. Create(path, name) sets it, and
    ''' OpenOrCreateFeatureClass and SaveAs read it, so it must be set before those run.
    ''' </summary>
    Protected m_FeatureClassName As System.String
    Protected m_FeatureClass As IFeatureClass
    ''' <summary>
    ''' Workspace set by Create. OpenFeatureClass, OpenOrCreateFeatureClass and SaveAs all read it,
    ''' so Create must run first.
    ''' </summary>
    Protected m_FeatureWorkspace As IFeatureWorkspace
    ''' <summary>
    ''' WGS 1984 geographic coordinate system in degrees, used for each feature class this class
    ''' creates.
    ''' </summary>
    Protected Const k_DefaultSpatialReferenceString As String = "GEOGCS[""GCS_WGS_1984"",DATUM[""D_WGS_1984"",SPHEROID[""WGS_1984"",6378137,298.257223563]],PRIMEM[""Greenwich"",0],UNIT[""Degree"",0.017453292519943295]]"
    '-----------------------------
    'Create and add
    '-----------------------------
    Public Overridable Function Create(ByRef p_Path As String, ByRef p_FeatureClassName As String) As IFeatureClass
        m_FeatureClassName = p_FeatureClassName
        Return Me.Create(p_Path)
    End Function

    ''' <summary>
    ''' Opens or creates the file geodatabase at p_Path, then the class named by m_FeatureClassName.
    ''' If the workspace comes back Nothing, both the open and the create in
    ''' OpenOrCreateFeatureClass fail, ending in the error message box and a Nothing result.
    ''' </summary>
    Public Overridable Function Create(ByRef p_Path As String) As IFeatureClass
        Create = Nothing
        m_FeatureWorkspace = Me.OpenOrCreateWorkspace(p_Path)
        Create = Me.OpenOrCreateFeatureClass
    End Function

    '-----------------------------
    'Open
    '-----------------------------
    Public Function OpenOrCreateWorkspace(ByRef p_Path As String) As IFeatureWorkspace
        ' Splits p_Path into parent folder and file name, e.g. "C:\data\out.gdb" gives "C:\data"
        ' and "out.gdb". An existing file geodatabase is opened; otherwise one is created only
        ' when the parent folder exists, and Nothing is returned if it does not. The result is not
        ' stored in m_FeatureWorkspace.
        Dim _FeatureWorkspace As IFeatureWorkspace = Nothing
        Dim _SavingDir As String
        Dim _FileInfo As System.IO.FileInfo
        Dim _filename As String
        Dim _WorkspaceFactory As IWorkspaceFactory = Nothing
        Dim _WorkspaceName As IWorkspaceName
        _SavingDir = System.IO.Directory.GetParent(p_Path).FullName
        _FileInfo = New System.IO.FileInfo(p_Path)
        _filename = _FileInfo.Name
        _WorkspaceFactory = New FileGDBWorkspaceFactory()
        If Not _WorkspaceFactory.IsWorkspace(p_Path) Then
            'Create workspace
            If System.IO.Directory.GetParent(p_Path).Exists Then
                _WorkspaceName = _WorkspaceFactory.Create(_SavingDir, _filename, Nothing, 0)
                If Not _WorkspaceName Is Nothing Then
                    ' The factory's Create returns only a name object, so the workspace is
                    ' obtained by opening it through IName.
                    _FeatureWorkspace = CType(CType(_WorkspaceName, IName).Open(), IFeatureWorkspace)
                End If
            End If
        Else
            _FeatureWorkspace = CType(_WorkspaceFactory.OpenFromFile(p_Path, 0), IFeatureWorkspace)
        End If
        OpenOrCreateWorkspace = _FeatureWorkspace
    End Function

    ''' <summary>
    ''' Clears the field first so a failed open leaves Nothing rather than the previous class. The
    ''' exception from a missing class is swallowed, making Nothing the not-found signal.
    ''' </summary>
    Public Overridable Function OpenFeatureClass(ByRef p_FeatureClassName As String) As IFeatureClass
        m_FeatureClass = Nothing
        Try
            'Try to access the FeatureClass
            m_FeatureClass = m_FeatureWorkspace.OpenFeatureClass(p_FeatureClassName)
        Catch exp As Exception
        End Try
        OpenFeatureClass = m_FeatureClass
    End Function

    '-----------------------------
    'Create
    '-----------------------------
    Public Overridable Function OpenOrCreateFeatureClass() As IFeatureClass
        Dim SRFct As Integer    'Unused. Used for call to ImportFromESRISpatialReference
        Dim _Fields As IFields = New Fields
        Dim _FieldsEdit As IFieldsEdit = CType(_Fields, IFieldsEdit)
        Dim _Field As IField = Nothing
        Dim _FieldEdit As IFieldEdit = Nothing
        Dim _GeometryDefEdit As IGeometryDefEdit
        Dim _SpatialReference As IESRISpatialReference

        'Try to access the FeatureClass
        m_FeatureClass = Nothing
        ' An open failure of any kind is treated as the class being absent and leads to creating
        ' it.
        Try
            m_FeatureClass = m_FeatureWorkspace.OpenFeatureClass(m_FeatureClassName)
        Catch exp As Exception
        End Try

        'Create the FeatureClass if it does not exist
        If m_FeatureClass Is Nothing Then
            'Geometry definition for create
            _GeometryDefEdit = New GeometryDef
            _SpatialReference = New GeographicCoordinateSystem
            _SpatialReference.ImportFromESRISpatialReference(k_DefaultSpatialReferenceString, SRFct)
            ' The XY domain spans -360 to 360 in x and -90 to 90 in y.
            CType(_SpatialReference, ISpatialReference).SetDomain(-360.0, 360.0, -90.0, 90.0)
            _GeometryDefEdit.GeometryType = esriGeometryType.esriGeometryPolygon
            _GeometryDefEdit.SpatialReference = CType(_SpatialReference, ISpatialReference)
            ' One spatial-index grid level is declared, with size 0.0.
            _GeometryDefEdit.GridCount = 1
            _GeometryDefEdit.GridSize(0) = 0.0

            'ObjectID for the FeatureClass
            _FieldEdit = New [Field]
            _FieldEdit.Name = "OBJECTID"
            _FieldEdit.Type = esriFieldType.esriFieldTypeOID
            _FieldsEdit.AddField(CType(_FieldEdit, IField))

            'Geometry Field
            _FieldEdit = New [Field]
            _FieldEdit.Name = "Shape"
            _FieldEdit.Type = esriFieldType.esriFieldTypeGeometry
            _FieldEdit.GeometryDef = CType(_GeometryDefEdit, IGeometryDef)
            _FieldsEdit.AddField(CType(_FieldEdit, IField))
            'Create FeatureClass
            Try
                ' The shape field name passed here must match the "Shape" geometry field built
                ' above. The new class holds only OBJECTID and Shape until AddFields lets
                ' subclasses add their own fields.
                m_FeatureClass = m_FeatureWorkspace.CreateFeatureClass(m_FeatureClassName, _Fields, Nothing, Nothing, esriFeatureType.esriFTSimple, "Shape", "")
                'Specific FC fields
                Me.AddFields()
            Catch exp As Exception
                ' Creation errors are shown to the user instead of thrown. If AddFields fails
                ' after the class was created, the created class is still returned.
                MsgBox(BLanguageManager.GetInstance().GetValue("ErrMsg.UnexpectedError") & exp.Message & " ('" & m_FeatureClassName & "')")
            End Try
        End If
        OpenOrCreateFeatureClass = m_FeatureClass
    End Function
    ''' <summary>
    ''' Empty hook for subclasses. It runs only right after a new class is created, never when an
    ''' existing one is opened.
    ''' </summary>
    Protected Overridable Sub AddFields()
    End Sub

    '-----------------------------
    'Close
    '-----------------------------
    Public Sub Close()
    End Sub

    ''' <summary>
    ''' Copies the current class by name from the working geodatabase into the one at
    ''' p_OutputGDBPath, which is opened or created, then opens the copy there under the same name.
    ''' Both workspace names use the file geodatabase factory, so the source must be a file
    ''' geodatabase.
    ''' </summary>
    Public Overridable Function SaveAs(ByRef p_OutputGDBPath As String, ByRef p_Name As String) As IFeatureClass
        Dim _FeatureWorkspace As IFeatureWorkspace = Nothing
        SaveAs = Nothing
        _FeatureWorkspace = Me.OpenOrCreateWorkspace(p_OutputGDBPath)

        Dim _FromWorkspaceName As IWorkspaceName = New WorkspaceName
        _FromWorkspaceName.ConnectionProperties = CType(m_FeatureWorkspace, IWorkspace).ConnectionProperties
        _FromWorkspaceName.WorkspaceFactoryProgID = "esriDataSourcesGDB.FileGDBWorkspaceFactory"

        Dim _ToWorkspaceName As IWorkspaceName = New WorkspaceName
        _ToWorkspaceName.ConnectionProperties = CType(_FeatureWorkspace, IWorkspace).ConnectionProperties
        _ToWorkspaceName.WorkspaceFactoryProgID = "esriDataSourcesGDB.FileGDBWorkspaceFactory"

        Dim _FeatureClassName As IFeatureClassName = New FeatureClassName
        Dim _DatasetName As IDatasetName = CType(_FeatureClassName, IDatasetName)
        _DatasetName.WorkspaceName = _FromWorkspaceName
        _DatasetName.Name = m_FeatureClassName

        Dim _enumNameMapping As IEnumNameMapping = Nothing

        'Create the enumeration of objects to Transfer
        Dim _enumName As IEnumName = New NamesEnumerator
        Dim _enumNameEdit As IEnumNameEdit = CType(_enumName, IEnumNameEdit)
        _enumNameEdit.Add(CType(_DatasetName, IName))

        Dim _toName As IName = CType(_ToWorkspaceName, IName)

        'Generate the field map
        Dim _dataTransfer As IGeoDBDataTransfer = New GeoDBDataTransfer
        ' A False result means no name conflicts were reported, and only then is the transfer run;
        ' otherwise SaveAs returns Nothing.
        Dim status As Boolean = _dataTransfer.GenerateNameMapping(_enumName, _toName, _enumNameMapping)

        'Execute the transfer
        If (status = False) Then
            _dataTransfer.Transfer(_enumNameMapping, _toName)

            SaveAs = _FeatureWorkspace.OpenFeatureClass(m_FeatureClassName)
        End If
    End Function

    'Returns TRUE if error occured
    Public Overridable Function AddRow(ByRef p_Geometry As ESRI.ArcGIS.Geometry.IGeometry, ByRef p_Metadata As Object) As Boolean
        ' Nothing converts to False for a Boolean, so the base version reports no error without
        ' writing anything; subclasses override it.
        AddRow = Nothing
    End Function

End Class
