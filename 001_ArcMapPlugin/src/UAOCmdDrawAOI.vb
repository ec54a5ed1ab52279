Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.SystemUI

''' <summary>
''' Base tool class for the AOI commands that draw on the map: a left mouse-down on the map runs
''' GenerateAOI, which calls the derived class's DrawAOI.
''' </summary>
Public Class UAOCmdDrawAOI
    Inherits UAOCmdAOI
    Implements ITool

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' No cursor of its own: the host's default cursor is kept.
    ''' </summary>
    Public ReadOnly Property Cursor() As Integer Implements ITool.Cursor
        Get
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' The focus map is read again here, so the drawing is done on the current map.
    ''' </summary>
    Public Sub OnMouseDown(ByVal p_Button As Integer, ByVal p_Shift As Integer, ByVal p_X As Integer, ByVal p_Y As Integer) Implements ITool.OnMouseDown
        If p_Button = 1 Then
            m_Map = CType(CType(m_MxApplication, IApplication).Document, IMxDocument).FocusMap
            GenerateAOI()
        End If
    End Sub

    Public Sub OnMouseMove(ByVal p_Button As Integer, ByVal p_Shift As Integer, ByVal p_X As Integer, ByVal p_Y As Integer) Implements ITool.OnMouseMove
    End Sub

    Public Sub OnMouseUp(ByVal p_Button As Integer, ByVal p_Shift As Integer, ByVal p_X As Integer, ByVal p_Y As Integer) Implements ITool.OnMouseUp
    End Sub

    Public Sub OnDblClick() Implements ITool.OnDblClick
    End Sub

    Public Sub OnKeyDown(ByVal p_KeyCode As Integer, ByVal p_Shift As Integer) Implements ITool.OnKeyDown
    End Sub

    Public Sub OnKeyUp(ByVal p_KeyCode As Integer, ByVal p_Shift As Integer) Implements ITool.OnKeyUp
    End Sub

    Public Function OnContextMenu(ByVal p_X As Integer, ByVal p_Y As Integer) As Boolean Implements ITool.OnContextMenu
        Return False
    End Function

    Public Sub Refresh(ByVal p_hdc As Integer) Implements ITool.Refresh
    End Sub

    Public Function Deactivate() As Boolean Implements ITool.Deactivate
        Return True
    End Function
End Class
