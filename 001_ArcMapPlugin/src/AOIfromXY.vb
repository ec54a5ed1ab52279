''' <summary>
''' The form builds an area of interest in one of three ways, chosen by the selected tab: a
''' rectangle from two corners, a polygon typed into a grid, or a point with a radius.
''' getGeometricFigure turns the current tab's input into a figure. Two radio buttons switch
''' coordinate entry between decimal degrees and DMS. changeEditor pushes that choice to the three
''' coordinate editors and converts every grid cell, while RowsAdded and UserAddedRow give each new
''' grid row the current format and latitude bounds. ReLoadLanguage fills the visible text from the
''' language manager, and the format labels are refreshed both there and on each mode switch.
''' </summary>
Public Class AOIfromXY

    ''' <summary>
    ''' Init the form
    ''' </summary>
    Public Overrides Sub Init()
        ' The editors take their mode from ddRadBtn before the grid is filled, so both follow the
        ' same format from the start.
        Me.RectTopLeftLatLngGeoCoordinate.setEditModeAsDecimalDeegree(Me.ddRadBtn.Checked)
        Me.RectBottomRightLatLngGeoCoordinate.setEditModeAsDecimalDeegree(Me.ddRadBtn.Checked)

        ' Setting RowCount raises RowsAdded for the added rows; the loop below then writes the
        ' zero values again in the current format.
        Me.PolygonDataGrid.RowCount = 3
        Dim row As DataGridViewRow
        For Each row In Me.PolygonDataGrid.Rows
            If Me.ddRadBtn.Checked Then
                ' Decimal mode stores the number 0, while DMS mode stores the text form, whose
                ' degree sign is what CellDegrees uses to tell the two apart.
                row.Cells(0).Value = 0
                row.Cells(1).Value = 0
            Else
                row.Cells(0).Value = "0° 0' 0''"
                row.Cells(1).Value = "0° 0' 0''"
            End If

        Next
    End Sub
    ''' <summary>
    ''' Change the user interface language without reopening the dialog
    ''' </summary>
    ''' <remarks>Change the user interface language without reopening the dialog</remarks>
    Public Overrides Sub ReLoadLanguage()
        'Modify the dialog's texts
        Me.Text = BLanguageManager.GetInstance().GetValue("AOIWindowText") 'Modifie le titre de la fenêtre

        ' Tab indexes 0, 1 and 2 are the same ones getGeometricFigure maps to rectangle, polygon
        ' and point.
        Me.TabControls.TabPages(0).Text = BLanguageManager.GetInstance().GetValue("AOIfromXYTabRectTitle")
        Me.TabControls.TabPages(1).Text = BLanguageManager.GetInstance().GetValue("AOIfromXYTabPolygonTitle")
        Me.TabControls.TabPages(2).Text = BLanguageManager.GetInstance().GetValue("AOIfromXYTabPointTitle")
        Me.ddRadBtn.Text = BLanguageManager.GetInstance().GetValue("AOIddRadBtnTitle")
        Me.dmsRadBtn.Text = BLanguageManager.GetInstance().GetValue("AOIdmsRadBtnTitle")
        Me.CreateAOIBtn.Text = BLanguageManager.GetInstance().GetValue("AOICreateAOIBtnTitle")
        Me.CancelBtn.Text = BLanguageManager.GetInstance().GetValue("CancelBtnTitle")

        'Modify labels on the different tabs
        Me.RectTabDescLabel.Text = BLanguageManager.GetInstance().GetValue("AOIRectTabDescLabel")
        Me.PointTabDescLabel.Text = BLanguageManager.GetInstance().GetValue("AOIPointTabDescLabel")
        Me.PolygonTabDescLabel.Text = BLanguageManager.GetInstance().GetValue("AOIPolygonTabDescLabel")

        'Modify headers names
        Me.RectTopLeftLatLngGeoCoordinate.LatitudeLabel.Text = BLanguageManager.GetInstance().GetValue("AOILatitudeLabel") & ":"
        Me.RectTopLeftLatLngGeoCoordinate.LongitudeLabel.Text = BLanguageManager.GetInstance().GetValue("AOILongitudeLabel") & ":"

        Me.RectBottomRightLatLngGeoCoordinate.LatitudeLabel.Text = BLanguageManager.GetInstance().GetValue("AOILatitudeLabel") & ":"
        Me.RectBottomRightLatLngGeoCoordinate.LongitudeLabel.Text = BLanguageManager.GetInstance().GetValue("AOILongitudeLabel") & ":"

        Me.PointLatLngGeoCoordinate.LatitudeLabel.Text = BLanguageManager.GetInstance().GetValue("AOILatitudeLabel") & ":"
        Me.PointLatLngGeoCoordinate.LongitudeLabel.Text = BLanguageManager.GetInstance().GetValue("AOILongitudeLabel") & ":"
        Me.RadiusLabel.Text = BLanguageManager.GetInstance().GetValue("AOIPointRadius") & ":"

        'Modify the polygon header
        Me.PolygonDataGrid.Columns(0).HeaderText = BLanguageManager.GetInstance().GetValue("AOILatitudeLabel")
        Me.PolygonDataGrid.Columns(1).HeaderText = BLanguageManager.GetInstance().GetValue("AOILongitudeLabel")


        'Modify the label indicating the coordiantes format and precision expected
        Dim DDMS As String = If(Me.dmsRadBtn.Checked, "DMS", "DecimalDegree")
        Me.LabelDescCoordFormat.Text = BLanguageManager.GetInstance().GetValue("AOILabelDescCoordFormat" & DDMS)
        Me.LabelDescCoordPrecision.Text = BLanguageManager.GetInstance().GetValue("AOILabelDescCoordPrecision" & DDMS)

    End Sub

    ''' <summary>
    ''' change editor's format (ddm-dms)
    ''' </summary>
    Private Sub dmsRadBtn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dmsRadBtn.CheckedChanged
        ' CheckedChanged fires both on the button being cleared and on the one being set. Testing
        ' Checked lets only the newly selected button act, so one switch converts the cells once.
        ' Nothing runs while m_hasBeenLoaded is false.
        If m_hasBeenLoaded AndAlso dmsRadBtn.Equals(sender) AndAlso dmsRadBtn.Checked Then
            changeEditor(False)
        End If

    End Sub

    Private Sub ddRadBtn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ddRadBtn.CheckedChanged
        If m_hasBeenLoaded AndAlso ddRadBtn.Equals(sender) AndAlso ddRadBtn.Checked Then
            changeEditor(True)
        End If
    End Sub

    ''' <summary>
    ''' change editor's format (ddm-dms)
    ''' </summary>
    Private Sub changeEditor(ByVal EditModeAsDecimalDeegree_ As Boolean)
        ' All three editors are switched here, not only the ones on the visible tab.
        RectTopLeftLatLngGeoCoordinate.setEditModeAsDecimalDeegree(EditModeAsDecimalDeegree_)
        RectBottomRightLatLngGeoCoordinate.setEditModeAsDecimalDeegree(EditModeAsDecimalDeegree_)
        PointLatLngGeoCoordinate.setEditModeAsDecimalDeegree(EditModeAsDecimalDeegree_)

        ' With no columns there are no cells to convert.
        If PolygonDataGrid.Columns.Count > 0 Then
            For i As Integer = 0 To PolygonDataGrid.Rows.Count - 1
                For j As Integer = 0 To PolygonDataGrid.ColumnCount - 1
                    ' The assignment needs every grid cell to be a DataGridGeoCoordiantesCell,
                    ' because the mode and bounds are set through that type.
                    Dim cell As DataGridGeoCoordiantesCell = PolygonDataGrid.Rows(i).Cells(j)
                    cell.EditAsDecimalDeegree = EditModeAsDecimalDeegree_
                    'Modify values
                    If PolygonDataGrid.Rows(i).IsNewRow Then
                        ' The grid's new row keeps its default value until a point is typed in it.
                    ElseIf EditModeAsDecimalDeegree_ Then
                        ' ToString stores the converted value as text. In decimal mode a cell may
                        ' therefore hold a string rather than a number, and CellDegrees reads both
                        ' with CDbl.
                        cell.Value = GeoUtils.Convert_Decimal(cell.Value).ToString()
                    Else
                        cell.Value = GeoUtils.Convert_Degree(cell.Value).ToString()
                    End If

                    'Modify constraints
                    If j = 0 Then 'Latitude
                        ' The latitude bounds of -90 to 90 are set again on each switch; the
                        ' longitude column stays unbounded.
                        cell.MinValue = -90
                        cell.MaxValue = 90
                    Else
                        'No constraints for longitude
                    End If
                Next j
            Next i
        End If
        ' Picks the same key suffix as ReLoadLanguage, so the format and precision hints match the
        ' mode just chosen.
        Dim DDMS As String
        If EditModeAsDecimalDeegree_ Then
            DDMS = "DecimalDegree"
        Else
            DDMS = "DMS"
        End If
        Me.LabelDescCoordFormat.Text = BLanguageManager.GetInstance().GetValue("AOILabelDescCoordFormat" & DDMS)
        Me.LabelDescCoordPrecision.Text = BLanguageManager.GetInstance().GetValue("AOILabelDescCoordPrecision" & DDMS)

    End Sub


    ''' <summary>
    ''' Handle the insert of a new row in the data grid
    ''' </summary>
    Private Sub PolygonDataGrid_RowsAdded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles PolygonDataGrid.RowsAdded
        ' The format is read at the moment of the add, so rows added after a switch start in the
        ' new format.
        Dim DisplayInDMS As Boolean = dmsRadBtn.Checked
        ' One event may add several rows (Init sets RowCount), so each of them is set.
        For l_Row As Integer = e.RowIndex To e.RowIndex + e.RowCount - 1
            If DisplayInDMS Then
                Me.PolygonDataGrid.Rows(l_Row).Cells(0).Value = "0° 0' 0''"
                Me.PolygonDataGrid.Rows(l_Row).Cells(1).Value = "0° 0' 0''"
            Else
                Me.PolygonDataGrid.Rows(l_Row).Cells(0).Value = 0
                Me.PolygonDataGrid.Rows(l_Row).Cells(1).Value = 0
            End If

            ' Each cell of the new row gets the edit mode and the latitude bounds that
            ' changeEditor sets on existing rows.
            For i As Integer = 0 To PolygonDataGrid.ColumnCount - 1
                Dim cell As DataGridGeoCoordiantesCell = PolygonDataGrid.Rows(l_Row).Cells(i)
                cell.EditAsDecimalDeegree = Not DisplayInDMS

                If i = 0 Then 'Latitude
                    cell.MinValue = -90
                    cell.MaxValue = 90
                Else
                    'No constraint for longitude
                End If
            Next
        Next l_Row
    End Sub

    ''' <summary>
    ''' The row the user starts typing in the grid's new row: Mono adds that new row without
    ''' RowsAdded, so it takes the current format here as RowsAdded gives it to the other rows.
    ''' </summary>
    Private Sub PolygonDataGrid_UserAddedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles PolygonDataGrid.UserAddedRow
        ' Forwards to RowsAdded as a one-row add at the user's row index, so both paths share one
        ' setup.
        PolygonDataGrid_RowsAdded(sender, New DataGridViewRowsAddedEventArgs(e.Row.Index, 1))
    End Sub

    ''' <summary>
    ''' Returns the figure for the selected tab. Any other index, such as -1 when no tab is
    ''' selected, returns Nothing.
    ''' </summary>
    Public Function getGeometricFigure() As IGeometricFigure

        Dim RetrievedGeometricFigure As IGeometricFigure = Nothing

        Select Case TabControls.SelectedIndex
            Case 0 'Rectangle...
                Dim TopLeftLatLng As LatLng = RectTopLeftLatLngGeoCoordinate.getLatLng
                Dim BottomRightLatLng As LatLng = RectBottomRightLatLngGeoCoordinate.getLatLng

                ' The rectangle is built from the two corner editors exactly as the user entered
                ' them.
                RetrievedGeometricFigure = Quadrangle.CreateQuadrangle(TopLeftLatLng, BottomRightLatLng, True)
            Case 1 'Polygon
                Dim RetrievedPolygon As IPolygon = New Polygon()
                Dim i As Integer
                'I don't handle the last row
                For i = 0 To PolygonDataGrid.Rows.Count - 2
                    RetrievedPolygon.Add(New LatLng(CellDegrees(i, 0), CellDegrees(i, 1)))
                Next
                ' Closes the ring by comparing the raw values of the first row and the last filled
                ' row, at index Rows.Count - 2. With rows A, B, C and the new row, Count is 4, the
                ' loop adds rows 0 to 2, and A is compared with C; they differ, so A is added
                ' again, giving A, B, C, A. If the user already repeated A at the end, nothing is
                ' added.
                If Not (PolygonDataGrid.Rows(0).Cells(0).Value = PolygonDataGrid.Rows(PolygonDataGrid.Rows.Count - 2).Cells(0).Value AndAlso PolygonDataGrid.Rows(0).Cells(1).Value = PolygonDataGrid.Rows(PolygonDataGrid.Rows.Count - 2).Cells(1).Value) Then
                    RetrievedPolygon.Add(New LatLng(CellDegrees(0, 0), CellDegrees(0, 1)))
                End If
                RetrievedGeometricFigure = RetrievedPolygon
            Case 2 'Point...
                ' The point's latitude and longitude are read separately from the point editor.
                Dim ReferencePointLatLng As New LatLng(PointLatLngGeoCoordinate.getLatitude, PointLatLngGeoCoordinate.getLongitude)

                Dim Radius As Double = DblPointRadius.DoubleValue


                ' The radius becomes a latitude delta and a longitude delta. The longitude delta
                ' also takes the centre's latitude, so the two deltas can differ.
                Dim deltaLatitude As Double = LatLng.ConvertKmToLatitude(Radius)
                Dim deltaLongitude As Double = LatLng.ConvertKmToLongitude(Radius, ReferencePointLatLng.Latitude)

                ' The box runs from centre minus the deltas to centre plus the deltas. For
                ' example, centre (10, 20) with deltas 1 and 1.2 gives corners (9, 18.8) and (11,
                ' 21.2). The "top left" corner therefore holds the lower latitude.
                Dim topLeftLatLng As New LatLng(ReferencePointLatLng.Latitude - deltaLatitude, ReferencePointLatLng.Longitude - deltaLongitude)
                Dim bottomRightLatLng As New LatLng(ReferencePointLatLng.Latitude + deltaLatitude, ReferencePointLatLng.Longitude + deltaLongitude)

                RetrievedGeometricFigure = Quadrangle.CreateQuadrangle(topLeftLatLng, bottomRightLatLng, True)
        End Select

        Return RetrievedGeometricFigure
    End Function

    ''' <summary>
    ''' The decimal degrees of a polygon cell, which holds DMS text in DMS mode.
    ''' </summary>
    Private Function CellDegrees(ByVal p_Row As Integer, ByVal p_Column As Integer) As Double
        ' CStr turns numbers and text alike into a string. Text with a degree sign goes to
        ' Convert_Decimal, and anything else to CDbl; a cell holding 0 or "12.5" gives 0 or 12.5.
        Dim l_Value As Object = PolygonDataGrid.Rows(p_Row).Cells(p_Column).Value
        Return If(CStr(l_Value).Contains("°"), GeoUtils.Convert_Decimal(l_Value), CDbl(l_Value))
    End Function

    ''' <summary>
    ''' Alter the editor of coordinates depending on the options selected 
    ''' </summary>
    Private Sub TabControls_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControls.SelectedIndexChanged
        ' Only the editors on the tab being shown get their mode reset from ddRadBtn. The polygon
        ' tab is not touched here, because changeEditor and RowsAdded keep its cells in step.
        If TabControls.SelectedIndex = 0 Then
            RectTopLeftLatLngGeoCoordinate.setEditModeAsDecimalDeegree(ddRadBtn.Checked)
            RectBottomRightLatLngGeoCoordinate.setEditModeAsDecimalDeegree(ddRadBtn.Checked)
        ElseIf TabControls.SelectedIndex = 2 Then
            PointLatLngGeoCoordinate.setEditModeAsDecimalDeegree(ddRadBtn.Checked)
        End If

    End Sub
End Class
