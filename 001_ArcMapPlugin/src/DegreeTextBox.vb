''' <summary>
''' Integer text box for degrees whose CheckTextValue, called by the IntTextBox change handler,
''' accepts a value only between MinValue and MaxValue inclusive, -180 and 180 by default; anything
''' outside, such as "181", is rolled back. The bounds are Double properties that callers may
''' change. Text "-0" converts to 0 and stays in the box, so Sign still reports "-" although
''' DegreeValue is 0.
''' </summary>
Public Class DegreeTextBox
    Inherits IntTextBox

    ' ------------------------------------------------------------------------------
    Protected Overrides Function CheckTextValue() As Boolean

        Try
            Dim value As Integer = Me.Text
            If value >= Me.MinValue AndAlso value <= Me.MaxValue Then
                Return True
            Else
                Return False
            End If

        Catch ex As InvalidCastException
            Return False
        End Try
    End Function

    ' ------------------------------------------------------------------------------
    Public Function DegreeValue() As Integer
        Return Me.IntValue()
    End Function

    Private m_MaxValue As Double = 180
    Public Property MaxValue() As Double
        Get
            Return Me.m_MaxValue
        End Get
        Set(ByVal p_Value As Double)
            Me.m_MaxValue = p_Value
        End Set
    End Property

    Private m_MinValue As Double = -180
    Public Property MinValue() As Double
        Get
            Return Me.m_MinValue
        End Get
        Set(ByVal p_Value As Double)
            Me.m_MinValue = p_Value
        End Set
    End Property

    ' ------------------------------------------------------------------------------
    Public Function Sign() As String

        If Me.Text.Contains("-") Then
            Return "-"
        Else
            Return ""
        End If
    End Function

End Class
