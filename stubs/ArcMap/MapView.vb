' Stand-in for ArcMap (ArcGIS Desktop): the map view and the table of contents of the host window. The
' map draws the layers' feature shapes as plain outlines through the display transformation, hands
' its mouse events to the current tool and tracks the rubber bands' shapes (the screen display's
' Tracker); the table of contents lists the layers, group layers nested, with each feature layer's
' features: a click selects one (Ctrl toggles it in the selection).

Public Class MapView
    Inherits Panel

    Public Tool As ITool
    Public ReadOnly Contents As New TreeView() With {.Dock = DockStyle.Fill, .HideSelection = False}
    Private ReadOnly m_Application As MxApplication
    Private m_Shown As String
    Private m_Map As Map
    Private m_Down As Point
    Private m_Hover As Point
    Private m_Tracking As String
    Private m_Track As List(Of Point)

    Public Sub New(ByVal p_Application As MxApplication)
        m_Application = p_Application
        Dock = DockStyle.Fill
        BackColor = Color.White
        DoubleBuffered = True
        AddHandler Contents.NodeMouseClick, AddressOf SelectFeature
    End Sub

    Private ReadOnly Property FocusMap As Map
        Get
            Return CType(m_Application.Document, IMxDocument).FocusMap
        End Get
    End Property

    Private ReadOnly Property Transformation As IDisplayTransformation
        Get
            Return FocusMap.ScreenDisplay.DisplayTransformation
        End Get
    End Property

    ''' <summary>
    ''' Called by the host's timer: a new focus map gets this view's frame and tracker; the contents
    ''' are rebuilt when the layers or features changed; the map is redrawn.
    ''' </summary>
    Public Sub Poll()
        If FocusMap IsNot m_Map Then
            m_Map = FocusMap
            CType(m_Map.ScreenDisplay, ScreenDisplay).Tracker = AddressOf Track
            OnResize(EventArgs.Empty)
        End If
        Dim l_Nodes As TreeNode() = Enumerable.Range(0, FocusMap.LayerCount).Select(Function(i) Node(FocusMap.Layer(i))).ToArray()
        If Describe(l_Nodes) <> m_Shown Then
            m_Shown = Describe(l_Nodes)
            Contents.Nodes.Clear()
            Contents.Nodes.AddRange(l_Nodes)
            Contents.ExpandAll()
        End If
        For Each l_Node As TreeNode In Flatten(Contents.Nodes).Where(Function(n) TypeOf n.Tag Is Integer)
            l_Node.BackColor = If(Selection(l_Node.Parent.Tag).Contains(l_Node.Tag), Color.LightSkyBlue, Color.Empty)
        Next
        Invalidate()
    End Sub

    Private Function Node(ByVal p_Layer As ILayer) As TreeNode
        Node = New TreeNode(p_Layer.Name) With {.Tag = p_Layer}
        If TypeOf p_Layer Is ICompositeLayer Then
            Dim l_Group As ICompositeLayer = p_Layer
            For i As Integer = 0 To l_Group.Count - 1
                Node.Nodes.Add(Node(l_Group.Layer(i)))
            Next
        Else
            For Each l_Feature As Feature In Features(p_Layer)
                Node.Nodes.Add(New TreeNode("OID " & l_Feature.OID) With {.Tag = l_Feature.OID})
            Next
        End If
    End Function

    Private Shared Function Describe(ByVal p_Nodes As IEnumerable) As String
        Return String.Join(";", p_Nodes.Cast(Of TreeNode).Select(Function(n) n.Text & "(" & Describe(n.Nodes) & ")"))
    End Function

    Private Shared Function Flatten(ByVal p_Nodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
        Return p_Nodes.Cast(Of TreeNode).SelectMany(Function(n) {n}.Concat(Flatten(n.Nodes)))
    End Function

    Private Shared Function Features(ByVal p_Layer As ILayer) As List(Of Feature)
        Features = New List(Of Feature)
        If TypeOf p_Layer IsNot IFeatureLayer OrElse CType(p_Layer, IFeatureLayer).FeatureClass Is Nothing Then Return Features
        Dim l_Cursor As IFeatureCursor = CType(p_Layer, IFeatureLayer).FeatureClass.Search(New QueryFilter(), False)
        Dim l_Feature As IFeature = l_Cursor.NextFeature()
        Do While l_Feature IsNot Nothing
            Features.Add(l_Feature)
            l_Feature = l_Cursor.NextFeature()
        Loop
    End Function

    Private Shared Function Selection(ByVal p_Layer As Object) As List(Of Integer)
        Return CType(CType(p_Layer, ITableSelection).SelectionSet, SelectionSet).OIDs
    End Function

    Private Sub SelectFeature(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs)
        If TypeOf e.Node.Tag IsNot Integer Then Return
        If (ModifierKeys And Keys.Control) = 0 Then
            For Each l_Node As TreeNode In Flatten(Contents.Nodes).Where(Function(n) TypeOf n.Tag Is IFeatureLayer)
                Selection(l_Node.Tag).Clear()
            Next
        End If
        If Not Selection(e.Node.Parent.Tag).Remove(e.Node.Tag) Then Selection(e.Node.Parent.Tag).Add(e.Node.Tag)
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        If m_Map IsNot Nothing Then Transformation.DeviceFrame = New tagRECT With {.right = Math.Max(Width, 1), .bottom = Math.Max(Height, 1)}
    End Sub

    Private Function ToScreen(ByVal p_Point As IPoint) As Point
        Dim l_X, l_Y As Integer
        Transformation.FromMapPoint(p_Point, l_X, l_Y)
        Return New Point(l_X, l_Y)
    End Function

    ''' <summary>Every feature's outline (a ring ends where it meets its first point), the selected ones thick.</summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        If m_Map Is Nothing Then Return
        Dim l_Layers As IEnumLayer = FocusMap.Layers(Nothing, True)
        Dim l_Layer As ILayer = l_Layers.Next()
        Do While l_Layer IsNot Nothing
            For Each l_Feature As Feature In Features(l_Layer)
                Using l_Pen As New Pen(Color.DarkGreen, If(Selection(l_Layer).Contains(l_Feature.OID), 3, 1))
                    If TypeOf l_Feature.Shape Is IPointCollection Then
                        Dim l_Points As IPointCollection = l_Feature.Shape
                        Dim l_Ring As New List(Of IPoint)
                        For i As Integer = 0 To l_Points.PointCount - 1
                            l_Ring.Add(l_Points.Point(i))
                            If i = l_Points.PointCount - 1 OrElse (l_Ring.Count > 1 AndAlso l_Ring(0).X = l_Ring.Last().X AndAlso l_Ring(0).Y = l_Ring.Last().Y) Then
                                If l_Ring.Count > 1 Then e.Graphics.DrawLines(l_Pen, l_Ring.Select(AddressOf ToScreen).ToArray())
                                l_Ring.Clear()
                            End If
                        Next
                    End If
                End Using
            Next
            l_Layer = l_Layers.Next()
        Loop
        If m_Tracking = "Rectangle" Then
            e.Graphics.DrawRectangle(Pens.Red, Math.Min(m_Track(0).X, m_Hover.X), Math.Min(m_Track(0).Y, m_Hover.Y), Math.Abs(m_Hover.X - m_Track(0).X), Math.Abs(m_Hover.Y - m_Track(0).Y))
        ElseIf m_Tracking = "Polygon" Then
            e.Graphics.DrawLines(Pens.Red, m_Track.Concat({m_Hover}).ToArray())
        End If
    End Sub

    ''' <summary>
    ''' The screen display's Tracker: the shape the user draws from the mouse-down that started it
    ''' (a rectangle dragged to the mouse-up, a polygon clicked vertex by vertex and finished by a
    ''' double-click, a point at once), in map points; a right click cancels (Nothing).
    ''' </summary>
    Private Function Track(ByVal p_Kind As String) As IList(Of IPoint)
        m_Track = New List(Of Point) From {m_Down}
        m_Hover = m_Down
        If p_Kind <> "Point" Then m_Tracking = p_Kind
        Do While m_Tracking IsNot Nothing
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Invalidate()
        If m_Track Is Nothing Then Return Nothing
        Return m_Track.Select(Function(p) Transformation.ToMapPoint(p.X, p.Y)).ToList()
    End Function

    ''' <summary>ArcObjects' button (1 left, 2 right, 4 middle) and shift (1 Shift, 2 Ctrl, 4 Alt) codes.</summary>
    Private Shared Function Button(ByVal e As MouseEventArgs) As Integer
        Return CInt(e.Button) >> 20
    End Function

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        If m_Tracking Is Nothing Then m_Down = e.Location
        If m_Tracking IsNot Nothing AndAlso e.Button = MouseButtons.Right Then
            m_Track = Nothing
            m_Tracking = Nothing
        ElseIf m_Tracking = "Polygon" AndAlso m_Track.Last() <> e.Location Then
            m_Track.Add(e.Location)
        ElseIf m_Tracking Is Nothing AndAlso Tool IsNot Nothing Then
            Tool.OnMouseDown(Button(e), 0, e.X, e.Y)
        End If
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        m_Hover = e.Location
        If m_Tracking IsNot Nothing Then Invalidate()
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        If m_Tracking = "Rectangle" Then
            m_Track.Add(e.Location)
            m_Tracking = Nothing
        End If
    End Sub

    Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
        If m_Tracking = "Polygon" AndAlso m_Track.Count >= 3 Then m_Tracking = Nothing
    End Sub

End Class
