' Stores one geographic coordinate as a latitude and longitude pair and formats it as text in
' several ways. It also offers two helpers that turn kilometre distances into spans in degrees.
' LatitudeToString and LongitudeToString, which every ToString overload uses, fix en-US
' formatting, so the decimal separator is a dot whatever the machine's culture.
Imports System.Globalization
Public Class LatLng
    Private m_latitude As Double
    Private m_longitude As Double

    Public Sub New()
        Me.New(0, 0)
    End Sub

    ''' <summary>
    ''' Latitude comes first in the argument list.
    ''' </summary>
    Public Sub New(latitude_ As Double, longitude_ As Double)
        Me.Latitude = latitude_
        Me.Longitude = longitude_
    End Sub


    Public Property Latitude() As Double
        Get
            Return m_latitude
        End Get
        Set(value As Double)
            m_latitude = value
        End Set
    End Property

    Public Property Longitude() As Double
        Get
            Return m_longitude
        End Get
        Set(value As Double)
            m_longitude = value
        End Set
    End Property


    Public Overrides Function ToString() As String
        Return Me.ToString(" ")
    End Function


    Public Overloads Function ToString(reverse As Boolean) As String
        Return Me.ToString(" ", reverse)
    End Function

    Public Overloads Function ToString(sep As String) As String
        Return Me.LatitudeToString() & sep & Me.LongitudeToString()
    End Function

    ''' <summary>
    ''' reverse puts the longitude first: for latitude 45.5 and longitude 3 with sep "," this gives
    ''' "3,45.5" instead of "45.5,3".
    ''' </summary>
    Public Overloads Function ToString(sep As String, reverse As Boolean) As String
        If reverse Then
            Return Me.LongitudeToString() & sep & Me.LatitudeToString()
        Else
            Return Me.LatitudeToString() & sep & Me.LongitudeToString()
        End If
    End Function

    Public Function LatitudeToString() As String
        ' The custom format drops trailing zeros and keeps at most 12 decimals, so 45.5 prints as
        ' "45.5" and 3 prints as "3".
        Return Me.Latitude.ToString("0.############", New CultureInfo("en-US", False))
    End Function

    Public Function LongitudeToString() As String
        Return Me.Longitude.ToString("0.############", New CultureInfo("en-US", False))
    End Function

    Public Shared Function ConvertKmToLongitude(km As Double, Latitude As Double) As Double
        ' A kilometre covers more degrees of longitude as latitude grows, because the divisor
        ' shrinks with the cosine of latitude. At latitude 60 the cosine is 0.5, so 111.06 km
        ' gives 2 degrees, and near the poles the result grows very large.
        Return (km / (111.06 * Math.Cos(((Latitude * Math.PI) / 180))))
    End Function

    Public Shared Function ConvertKmToLatitude(km As Double) As Double
        ' Uses a fixed 111.06 km per degree of latitude, so 222.12 km gives 2 degrees.
        Return (km / 111.06)
    End Function

    Public Function ToStringDMS() As String
        Return GeoUtils.Convert_Degree(Latitude).ToStringAsLatitude & " " & GeoUtils.Convert_Degree(Longitude).ToStringAsLongitude
    End Function

    Public Function ToDegreeString() As String
        ' Unlike the other formatters, this one uses the current culture's default number format,
        ' so the decimal separator can differ between machines.
        Return Latitude.ToString & "° / " & Longitude.ToString & "°"
    End Function
End Class
