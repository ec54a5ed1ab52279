' Stand-in for the image catalogue behind the DALI, ADM and CCO services: the scenes of
' catalogue.csv and the footprint test that every search filters on.

''' <summary>
''' One scene of catalogue.csv. Its acquisition date is daysAgo days before the day the server
''' starts, at the given time, so that the default search periods of the plug-in find scenes.
''' </summary>
Public Class Scene
    Public ProductId, Satellite, SensorFamily, Station, Shift, MinShift, MaxShift, ProductType, Quality As String
    Public Resolution, Cloud, Snow, Incidence, West, South, East, North, SunAzimuth, SunElevation As Decimal
    Public AcquisitionDate As DateTime

    ''' <summary>The footprint ring NW, NE, SE, SW as (lon, lat) points.</summary>
    Public Function Footprint() As Double()()
        Return {New Double() {West, North}, New Double() {East, North}, New Double() {East, South}, New Double() {West, South}}
    End Function

    ''' <summary>True when the footprint overlaps the zone (a list of (lon, lat) rings).</summary>
    Public Function Meets(ByVal p_Zone As List(Of Double()())) As Boolean
        Return Intersects(New List(Of Double()()) From {Footprint()}, p_Zone)
    End Function
End Class

Public Module Catalogue

    Public Scenes As New List(Of Scene)

    ''' <summary>Reads the scenes of the ';'-separated file (after its '#' comment, a line of column names).</summary>
    Public Sub Load(ByVal p_Path As String)
        For Each l_Line As String In File.ReadAllLines(p_Path).Where(Function(l) Not l.StartsWith("#")).Skip(1)
            If l_Line.Trim.Length = 0 Then Continue For
            Dim l_F() As String = l_Line.Split(";"c)
            Dim l_N = Function(i As Integer) Decimal.Parse(l_F(i), CultureInfo.InvariantCulture)
            Scenes.Add(New Scene With {.ProductId = l_F(0), .Satellite = l_F(1), .SensorFamily = l_F(2), .Resolution = l_N(3),
                .AcquisitionDate = DateTime.Today.AddDays(-CInt(l_F(4))).Add(TimeSpan.Parse(l_F(5), CultureInfo.InvariantCulture)),
                .Cloud = l_N(6), .Snow = l_N(7), .Incidence = l_N(8), .Station = l_F(9),
                .West = l_N(10), .South = l_N(11), .East = l_N(12), .North = l_N(13),
                .Shift = l_F(14), .MinShift = l_F(15), .MaxShift = l_F(16), .ProductType = l_F(17), .Quality = l_F(18),
                .SunAzimuth = l_N(19), .SunElevation = l_N(20)})
        Next
    End Sub

    Public Function Find(ByVal p_Id As String) As Scene
        Return Scenes.FirstOrDefault(Function(s) s.ProductId = p_Id)
    End Function

    ''' <summary>
    ''' True when two shapes (lists of (lon, lat) rings, even-odd rule) overlap: an edge of one
    ''' crosses an edge of the other, or a vertex of one lies inside the other.
    ''' </summary>
    Public Function Intersects(ByVal p_A As List(Of Double()()), ByVal p_B As List(Of Double()())) As Boolean
        For Each l_RingA In p_A
            For Each l_RingB In p_B
                For i As Integer = 0 To l_RingA.Length - 1
                    For j As Integer = 0 To l_RingB.Length - 1
                        If SegmentsMeet(l_RingA(i), l_RingA((i + 1) Mod l_RingA.Length), l_RingB(j), l_RingB((j + 1) Mod l_RingB.Length)) Then Return True
                    Next
                Next
            Next
        Next
        Return p_A.Count > 0 AndAlso p_B.Count > 0 AndAlso (Inside(p_A(0)(0), p_B) OrElse Inside(p_B(0)(0), p_A))
    End Function

    Private Function Cross(ByVal p_O As Double(), ByVal p_A As Double(), ByVal p_B As Double()) As Double
        Return (p_A(0) - p_O(0)) * (p_B(1) - p_O(1)) - (p_A(1) - p_O(1)) * (p_B(0) - p_O(0))
    End Function

    Private Function SegmentsMeet(ByVal p_P1 As Double(), ByVal p_P2 As Double(), ByVal p_Q1 As Double(), ByVal p_Q2 As Double()) As Boolean
        If Math.Max(p_P1(0), p_P2(0)) < Math.Min(p_Q1(0), p_Q2(0)) OrElse Math.Max(p_Q1(0), p_Q2(0)) < Math.Min(p_P1(0), p_P2(0)) OrElse
           Math.Max(p_P1(1), p_P2(1)) < Math.Min(p_Q1(1), p_Q2(1)) OrElse Math.Max(p_Q1(1), p_Q2(1)) < Math.Min(p_P1(1), p_P2(1)) Then Return False
        Return Cross(p_Q1, p_Q2, p_P1) * Cross(p_Q1, p_Q2, p_P2) <= 0 AndAlso Cross(p_P1, p_P2, p_Q1) * Cross(p_P1, p_P2, p_Q2) <= 0
    End Function

    Private Function Inside(ByVal p_Point As Double(), ByVal p_Shape As List(Of Double()())) As Boolean
        Dim l_In As Boolean = False
        For Each l_Ring In p_Shape
            For i As Integer = 0 To l_Ring.Length - 1
                Dim l_A = l_Ring(i), l_B = l_Ring((i + 1) Mod l_Ring.Length)
                If (l_A(1) > p_Point(1)) <> (l_B(1) > p_Point(1)) AndAlso
                   p_Point(0) < (l_B(0) - l_A(0)) * (p_Point(1) - l_A(1)) / (l_B(1) - l_A(1)) + l_A(0) Then l_In = Not l_In
            Next
        Next
        Return l_In
    End Function

End Module
