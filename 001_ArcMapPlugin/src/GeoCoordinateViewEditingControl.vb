' Hosts the geographic coordinate editor inside a DataGridView by implementing
' IDataGridViewEditingControl on GeoCoordinate. The grid hands in its own reference and the row
' index, then calls PrepareEditingControlForEdit when editing starts. It reads the result through
' GetEditingControlFormattedValue, which yields text. EditingControlFormattedValue instead reads
' and writes the value as decimal degrees, accepting a number or degrees-minutes-seconds text.
Imports System.ComponentModel
Imports System.Windows.Forms

Friend Class GeoCoordinateViewEditingControl
	Inherits GeoCoordinate
	Implements IDataGridViewEditingControl

	Private dataGridViewControl As System.Windows.Forms.DataGridView
	Private valueIsChanged As Boolean = False
	Private rowIndexNum As Integer


	Public Sub New()
		MyBase.New()
		Me.InitializeComponent()
	End Sub

	Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements System.Windows.Forms.IDataGridViewEditingControl.PrepareEditingControlForEdit


		If (selectAll) Then
			Me.SelectAll()
		End If
		' Re-applies the stored mode before focus moves, so the field that takes focus belongs to
		' that mode.
		setEditModeAsDecimalDeegree(shouldEditAsDecimalDeegree)
		' The visible field takes the focus, so that what is typed goes to it.
		Me.SelectNextControl(Nothing, True, True, True, False)
		' Marks the cell dirty at once, so the grid commits the editor's value when editing ends
		' even if nothing was typed.
		EditingControlDataGridView.NotifyCurrentCellDirty(True)
	End Sub

	Public Property EditingControlDataGridView() As System.Windows.Forms.DataGridView Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlDataGridView
		Get
			Return dataGridViewControl
		End Get
		Set(ByVal value As System.Windows.Forms.DataGridView)
			dataGridViewControl = value
		End Set
	End Property

	Public Property EditingControlValueChanged() As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlValueChanged
		Get
			Return valueIsChanged
		End Get
		Set(ByVal value As Boolean)
			valueIsChanged = value
		End Set
	End Property

	''' <summary>
	''' Only the font follows the cell style; colours and alignment keep the control's own.
	''' </summary>
	Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle) Implements System.Windows.Forms.IDataGridViewEditingControl.ApplyCellStyleToEditingControl
		Me.Font = dataGridViewCellStyle.Font
	End Sub

	Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.RepositionEditingControlOnValueChange
		Get
			Return False
		End Get
	End Property

	''' <summary>
	''' This text is what the cell stores, since DataGridGeoCoordiantesCell.ParseFormattedValue
	''' returns it unchanged.
	''' </summary>
	Public Function GetEditingControlFormattedValue(ByVal context As System.Windows.Forms.DataGridViewDataErrorContexts) As Object Implements System.Windows.Forms.IDataGridViewEditingControl.GetEditingControlFormattedValue
		Return ToString()
	End Function

	Public Property EditingControlFormattedValue() As Object Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlFormattedValue
		Get
			Return DecimalDeegreeValue
		End Get
		Set(ByVal value As Object)
			' The incoming value is a Double or the text of GetEditingControlFormattedValue, decimal
			' degrees or, in DMS mode, degrees-minutes-seconds; CType throws for other text.
			DecimalDeegreeValue = If(CStr(value).Contains("°"), GeoUtils.Convert_Decimal(value), CType(value, Double))
		End Set
	End Property

	Public Property EditingControlRowIndex() As Integer Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlRowIndex
		Get
			Return rowIndexNum
		End Get
		Set(ByVal value As Integer)
			rowIndexNum = value
		End Set
	End Property

	Public Function EditingControlWantsInputKey(ByVal key As System.Windows.Forms.Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlWantsInputKey
		' Masking with Keys.KeyCode drops Shift, Ctrl and Alt, so Shift+Left is kept too.
		' Navigation keys always stay in the control; any other key stays only when the grid does
		' not want it.
		Select Case key And Keys.KeyCode
			Case Keys.Left, _
			Keys.Up, _
			Keys.Down, _
			Keys.Right, _
			Keys.Home, _
			Keys.End, _
			Keys.PageDown, _
			Keys.PageUp

				Return True

			Case Else

				Return Not dataGridViewWantsInputKey

		End Select
	End Function

	Public ReadOnly Property EditingPanelCursor() As Cursor Implements System.Windows.Forms.IDataGridViewEditingControl.EditingPanelCursor
		Get
			Return MyBase.Cursor
		End Get
	End Property

End Class
