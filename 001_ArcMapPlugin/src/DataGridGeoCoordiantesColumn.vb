' Grid column whose cell template is a DataGridGeoCoordiantesCell with edit-as-decimal-degree
' turned off.
Imports System.Windows.Forms

Public Class DataGridGeoCoordiantesColumn
	Inherits DataGridViewColumn

	Public Sub New()
		MyBase.CellTemplate = New DataGridGeoCoordiantesCell
		DirectCast(MyBase.CellTemplate, DataGridGeoCoordiantesCell).EditAsDecimalDeegree = False
	End Sub

	Public Overrides Property CellTemplate() As DataGridViewCell
		Get
			Return MyBase.CellTemplate
		End Get
		Set(value As DataGridViewCell)
			' Accepts this cell type or any base type of it; a subclass of the cell, or Nothing,
			' throws.
			If Not value Is Nothing AndAlso value.GetType.IsAssignableFrom(GetType(DataGridGeoCoordiantesCell)) Then
				MyBase.CellTemplate = value
			Else
				Throw New InvalidCastException("Must be a CustomCheckBoxCell object!")
			End If
		End Set
	End Property


End Class
