' Stand-in for ArcObjects (ArcGIS Desktop): namespace ESRI.ArcGIS.SystemUI.
Namespace ESRI.ArcGIS.SystemUI

    Public Interface ICommand
        ReadOnly Property Bitmap As Integer
        ReadOnly Property Caption As String
        ReadOnly Property Category As String
        ReadOnly Property Checked As Boolean
        ReadOnly Property Enabled As Boolean
        ReadOnly Property HelpContextID As Integer
        ReadOnly Property HelpFile As String
        ReadOnly Property Message As String
        ReadOnly Property Name As String
        ReadOnly Property Tooltip As String
        Sub OnClick()
        Sub OnCreate(hook As Object)
    End Interface

    Public Interface ITool
        ReadOnly Property Cursor As Integer
        Sub OnMouseDown(button As Integer, shift As Integer, x As Integer, y As Integer)
        Sub OnMouseMove(button As Integer, shift As Integer, x As Integer, y As Integer)
        Sub OnMouseUp(button As Integer, shift As Integer, x As Integer, y As Integer)
        Sub OnDblClick()
        Sub OnKeyDown(keyCode As Integer, shift As Integer)
        Sub OnKeyUp(keyCode As Integer, shift As Integer)
        Function OnContextMenu(x As Integer, y As Integer) As Boolean
        Sub Refresh(hdc As Integer)
        Function Deactivate() As Boolean
    End Interface

End Namespace
