''' <summary>
''' Track bar with two thumbs that select a range: ValueLeft and ValueRight lie between Minimum and
''' Maximum. A thumb is dragged with the mouse by SmallChange steps and cannot pass the other one.
''' </summary>
Public Class DoubleTrackBar
    Inherits System.Windows.Forms.Control

    Private Const k_ThumbSize As Integer = 11

    Private m_Minimum As Integer = 0
    Private m_Maximum As Integer = 10
    Private m_SmallChange As Integer = 1
    Private m_Orientation As Orientation = Orientation.Horizontal
    Private m_ValueLeft As Integer = 0
    Private m_ValueRight As Integer = 10
    ''' <summary>
    ''' Thumb being dragged: 0 none, 1 left, 2 right.
    ''' </summary>
    Private m_DraggedThumb As Integer = 0

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

#Region "Properties"
    Public Property Minimum() As Integer
        Get
            Return m_Minimum
        End Get
        Set(ByVal value As Integer)
            m_Minimum = value
            Invalidate()
        End Set
    End Property

    Public Property Maximum() As Integer
        Get
            Return m_Maximum
        End Get
        Set(ByVal value As Integer)
            m_Maximum = value
            Invalidate()
        End Set
    End Property

    Public Property SmallChange() As Integer
        Get
            Return m_SmallChange
        End Get
        Set(ByVal value As Integer)
            m_SmallChange = value
            Invalidate()
        End Set
    End Property

    Public Property Orientation() As Orientation
        Get
            Return m_Orientation
        End Get
        Set(ByVal value As Orientation)
            m_Orientation = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Lower end of the range, kept between Minimum and Maximum.
    ''' </summary>
    Public Property ValueLeft() As Integer
        Get
            Return m_ValueLeft
        End Get
        Set(ByVal value As Integer)
            m_ValueLeft = Math.Max(m_Minimum, Math.Min(m_Maximum, value))
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Upper end of the range, kept between Minimum and Maximum.
    ''' </summary>
    Public Property ValueRight() As Integer
        Get
            Return m_ValueRight
        End Get
        Set(ByVal value As Integer)
            m_ValueRight = Math.Max(m_Minimum, Math.Min(m_Maximum, value))
            Invalidate()
        End Set
    End Property
#End Region

#Region "Value and position"
    ''' <summary>
    ''' Length of the track along the orientation, in pixels.
    ''' </summary>
    Private Function TrackLength() As Integer
        Dim l_Length As Integer = If(m_Orientation = Orientation.Horizontal, Width, Height)
        Return Math.Max(1, l_Length - k_ThumbSize)
    End Function

    ''' <summary>
    ''' Position of the centre of a thumb at p_Value along the track.
    ''' </summary>
    Private Function ValueToPosition(ByVal p_Value As Integer) As Integer
        If m_Maximum <= m_Minimum Then Return k_ThumbSize \ 2
        Return k_ThumbSize \ 2 + CInt((p_Value - m_Minimum) * TrackLength() / (m_Maximum - m_Minimum))
    End Function

    ''' <summary>
    ''' Nearest value to a position along the track, rounded to SmallChange steps.
    ''' </summary>
    Private Function PositionToValue(ByVal p_Position As Integer) As Integer
        Dim l_Step As Integer = Math.Max(1, m_SmallChange)
        Dim l_Value As Double = m_Minimum + (p_Position - k_ThumbSize \ 2) * (m_Maximum - m_Minimum) / TrackLength()
        Dim l_Rounded As Integer = m_Minimum + CInt(Math.Round((l_Value - m_Minimum) / l_Step)) * l_Step
        Return Math.Max(m_Minimum, Math.Min(m_Maximum, l_Rounded))
    End Function

    ''' <summary>
    ''' Rectangle of the part of the control at p_Start..p_Start+p_Length along the track and
    ''' p_Cross..p_Cross+p_Thickness across it.
    ''' </summary>
    Private Function AlongTrack(ByVal p_Start As Integer, ByVal p_Length As Integer, ByVal p_Cross As Integer, ByVal p_Thickness As Integer) As Drawing.Rectangle
        If m_Orientation = Orientation.Horizontal Then
            Return New Drawing.Rectangle(p_Start, p_Cross, p_Length, p_Thickness)
        End If
        Return New Drawing.Rectangle(p_Cross, p_Start, p_Thickness, p_Length)
    End Function
#End Region

    ''' <summary>
    ''' Draws the track, the ticks, the selected range and the two thumbs.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim l_Cross As Integer = If(m_Orientation = Orientation.Horizontal, Height, Width) \ 2
        Dim l_Start As Integer = ValueToPosition(m_Minimum)

        ControlPaint.DrawBorder3D(e.Graphics, AlongTrack(l_Start, TrackLength(), l_Cross - 2, 4), Border3DStyle.Sunken)
        Dim l_Left As Integer = ValueToPosition(m_ValueLeft)
        e.Graphics.FillRectangle(SystemBrushes.Highlight, AlongTrack(l_Left, ValueToPosition(m_ValueRight) - l_Left, l_Cross - 2, 4))

        Dim l_Value As Integer = m_Minimum
        Do While l_Value <= m_Maximum
            e.Graphics.FillRectangle(SystemBrushes.ControlDark, AlongTrack(ValueToPosition(l_Value), 1, l_Cross + k_ThumbSize, 4))
            l_Value += Math.Max(1, m_SmallChange)
        Loop

        For Each l_Thumb As Integer In New Integer() {m_ValueLeft, m_ValueRight}
            Dim l_ThumbRect As Drawing.Rectangle = AlongTrack(ValueToPosition(l_Thumb) - k_ThumbSize \ 2, k_ThumbSize, l_Cross - k_ThumbSize, 2 * k_ThumbSize)
            e.Graphics.FillRectangle(If(Enabled, SystemBrushes.Control, SystemBrushes.ControlDark), l_ThumbRect)
            ControlPaint.DrawBorder3D(e.Graphics, l_ThumbRect, Border3DStyle.Raised)
        Next
    End Sub

    ''' <summary>
    ''' Takes the thumb nearest to the click (the left one when both are as near) and moves it
    ''' there.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If e.Button <> MouseButtons.Left Then Return
        Dim l_Position As Integer = If(m_Orientation = Orientation.Horizontal, e.X, e.Y)
        m_DraggedThumb = If(l_Position - ValueToPosition(m_ValueLeft) <= ValueToPosition(m_ValueRight) - l_Position, 1, 2)
        MoveDraggedThumb(l_Position)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        MoveDraggedThumb(If(m_Orientation = Orientation.Horizontal, e.X, e.Y))
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        m_DraggedThumb = 0
    End Sub

    ''' <summary>
    ''' Moves the dragged thumb, if any, to the value nearest p_Position, not past the other thumb.
    ''' </summary>
    Private Sub MoveDraggedThumb(ByVal p_Position As Integer)
        If m_DraggedThumb = 1 Then
            ValueLeft = Math.Min(PositionToValue(p_Position), m_ValueRight)
        ElseIf m_DraggedThumb = 2 Then
            ValueRight = Math.Max(PositionToValue(p_Position), m_ValueLeft)
        End If
    End Sub
End Class
