' Grid cell for one geographic coordinate in degrees, edited through a
' GeoCoordinateViewEditingControl. On every edit InitializeEditingControl passes the cell's mode
' flag and degree bounds to the grid's editing control. It then loads the control with the cell's
' value, read as degrees-minutes-seconds text when it holds a degree sign and as a number
' otherwise.
Imports System.Windows.Forms

Public Class DataGridGeoCoordiantesCell
	Inherits DataGridViewTextBoxCell


	''' <summary>
	''' Read at each edit; a new cell sets it on, while DataGridGeoCoordiantesColumn turns it off on
	''' its template.
	''' </summary>
	Private m_editAsDecimalDeegree As Boolean
	''' <summary>
	''' Bounds for the degree field, passed to the editing control at each edit; by default -180 to
	''' 180.
	''' </summary>
	Private m_MaxValue As Double = 180
	Private m_MinValue As Double = -180
	Public Sub New()
		MyBase.New()
		MyBase.ValueType = Type.GetType("Double")
		Me.EditAsDecimalDeegree = True
	End Sub

	Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle)
		' The grid creates its editing control from EditType; it is configured here on every edit.
		' Under Mono the text box cell's own InitializeEditingControl puts its text box in that
		' control's place, so there the grid's control is configured without it.
		If Type.GetType("Mono.Runtime") Is Nothing Then
			MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
		End If
		Dim ctrl As GeoCoordinateViewEditingControl = DataGridView.EditingControl

		If ctrl Is Nothing Then
			ctrl = New GeoCoordinateViewEditingControl
		End If
		ctrl.setEditModeAsDecimalDeegree(m_editAsDecimalDeegree)
		ctrl.UpdateMinMaxDegreeField(m_MinValue, m_MaxValue)

		If (Me.Value Is Nothing) Then
			ctrl.DecimalDeegreeValue = 0
		Else
			Dim decimalValue As Double = 0

			' Only a degree sign after the first character selects the DMS parser: "12° 30' 0""
			' gives 12.5, while "12.5" goes to CDbl.
			If Me.Value.ToString.IndexOf("°") > 0 Then
				decimalValue = GeoUtils.Convert_Decimal(CStr(Me.Value))
			Else
				decimalValue = CDbl(Me.Value)
			End If

			ctrl.DecimalDeegreeValue = decimalValue
		End If
	End Sub


	''' <summary>
	''' No conversion happens, so Value can end up as text from the editor instead of a Double.
	''' </summary>
	Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As DataGridViewCellStyle, ByVal formattedValueTypeConverter As System.ComponentModel.TypeConverter, ByVal valueTypeConverter As System.ComponentModel.TypeConverter) As Object
		Return formattedValue
	End Function

	Public Overrides ReadOnly Property EditType() As Type
		Get
			Return GetType(GeoCoordinateViewEditingControl)
		End Get
	End Property


	Public Overrides ReadOnly Property ValueType() As Type
		Get
			Return GetType(Double)
		End Get
	End Property


	Public Overrides ReadOnly Property DefaultNewRowValue() As Object
		Get
			If (EditAsDecimalDeegree) Then
				Return 0.0
			End If
			Return 0.0
		End Get
	End Property

	Public Property EditAsDecimalDeegree() As Boolean
		Get
			Return m_editAsDecimalDeegree
		End Get
		Set(value As Boolean)
			m_editAsDecimalDeegree = value
		End Set
	End Property

	Public Property MaxValue() As Double
		Get
			Return m_MaxValue
		End Get
		Set(value As Double)
			m_MaxValue = value
		End Set
	End Property

	Public Property MinValue() As Double
		Get
			Return m_MinValue
		End Get
		Set(value As Double)
			m_MinValue = value
		End Set
	End Property
End Class
