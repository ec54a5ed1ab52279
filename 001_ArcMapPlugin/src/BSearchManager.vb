' Runs image searches through one shared instance that owns the current BCriterias and a
' DSearchManager. Load resets the criteria from BSettings. executeRequest stores the area of
' interest, picks a country (ADM), CCO or satellite search in that order, and runs it through a
' RequestExecutor. Failures inside the request step reach the caller as a BException carrying the
' underlying message. CheckConnections asks the data layer to test the DALI connection when DALI
' is enabled.
Imports ArcMapPlugin.Base
Imports ArcMapPlugin.Interop
Imports System.Runtime.Remoting.Contexts
Imports ArcMapPlugin.Base.Helpers


Public Class BSearchManager
    Implements IBSearchManager
    Private m_idsearchManager As IDSearchManager
    Private Shared instance As IBSearchManager
    Private m_Criterias As IBCriterias

    ''' <summary>
    ''' This is a Public Shared field rather than a constant. RetrieveSat and CheckConnections use
    ''' it, while CheckCriterias compares against the literal "DALI".
    ''' </summary>
    Public Shared DALI_SAT_NAME As String = "DALI"

    Public Shared COUNTRY_COVERAGE As String = "COUNTRY COVERAGE"

    ''' <summary>
    ''' Unlike BCriterias.Init, this also sets MinIncidence and SearchCCOParameters. It writes into
    ''' the existing criteria object, so flags, ID lists, ADM strings and the search area are kept.
    ''' </summary>
    Private Sub InitCriterias()
        Dim currentDate As DateTime = DateTime.Now
        Criterias.EndDate = currentDate
        Criterias.StartDate = currentDate.Subtract(TimeSpan.FromDays(NumberUtils.ToDouble(CStr(BSettings.GetInstance.AoiContraints.DefaultAcquisitionPeriodDays))))
        Criterias.MaxCloudCoverage = BSettings.GetInstance.AoiContraints.MaxCloudCoverage
        Criterias.MinIncidence = BSettings.GetInstance.IncidenceAngle.FromDegree
        Criterias.MaxIncidence = BSettings.GetInstance.IncidenceAngle.ToDegree
        Criterias.MinResolution = BSettings.GetInstance.Sensor.FromCursorResolution
        Criterias.MaxResolution = BSettings.GetInstance.Sensor.ToCursorResolution
        Criterias.SensorFamily = BSettings.GetInstance.Sensor.SensorType
        Criterias.ArchiveStationCode = BSettings.GetInstance.ArchiveStationCode
        Criterias.UseArchiveStation = BSettings.GetInstance.UseArchiveStation
        Criterias.SearchCCOParameters = BSettings.GetInstance.CCOParameters
    End Sub

    Public Sub Load() Implements IBSearchManager.Load
        InitCriterias()
    End Sub

    Public ReadOnly Property Criterias() As IBCriterias Implements IBSearchManager.Criterias
        Get
            Return m_Criterias
        End Get
    End Property

    ''' <summary>
    ''' Creating the BCriterias here runs its Init, so the criteria already hold settings defaults
    ''' before Load is called.
    ''' </summary>
    Private Sub New()
        m_idsearchManager = New DSearchManager
        m_Criterias = New BCriterias
    End Sub
    Public Shared Function GetInstance() As IBSearchManager
        If instance Is Nothing Then
            instance = New BSearchManager()
        End If
        Return instance
    End Function

    Public Sub executeRequest(ByRef aoi As IGeometricFigure, ByRef resultPathDir As String) Implements IBSearchManager.executeRequest

        ' Both areas are cleared so an area from a previous request does not carry over, and an
        ' AOI that is neither kind leaves both Nothing. Polygon is tested first, so a figure that
        ' is both goes to Polygon.
        Criterias.Rectangle = Nothing
        Criterias.Polygon = Nothing
        If (TypeOf (aoi) Is IPolygon) Then
            Criterias.Polygon = aoi
        ElseIf (TypeOf (aoi) Is IQuadrangle) Then
            Criterias.Rectangle = aoi
        End If

        ' The value from RetrieveSat is used only in the last branch; the country and CCO searches
        ' ignore it.
        Dim sat As String = RetrieveSat(Criterias)

        If Criterias.IsASearchByCountry = True Then
            Try
                Dim request_ADM As New RequestExecutor(m_idsearchManager, Criterias, resultPathDir, "ADM")
                request_ADM.ExecuteRequest()
                ' RequestExecutor keeps a BException instead of throwing it, so the failure is
                ' checked here and rethrown. That throw is caught by the Catch below and wrapped
                ' again with the same message.
                If (request_ADM.getException IsNot Nothing) Then
                    Throw New BException(request_ADM.getException.Message)
                End If

            Catch ex As Exception
                Throw New BException(ex.Message)
            End Try
        ElseIf Criterias.IsASearchByCCO = True Then
            Try
                Dim request_CCO As New RequestExecutor(m_idsearchManager, Criterias, resultPathDir, "CCO")
                request_CCO.ExecuteRequest()
                If (request_CCO.getException IsNot Nothing) Then
                    Throw New BException(request_CCO.getException.Message)
                End If

            Catch ex As Exception
                Throw New BException(ex.Message)
            End Try

        ElseIf sat IsNot Nothing Then

            ' Only the first comma-separated name is searched. With "DALI" the list has one entry.
            Dim sat_tab As String() = sat.Split(","c)
            Dim satellite_ As String = sat_tab(0)

            ' CheckCriterias changes the shared Criterias in place, so clamped incidence values
            ' remain for later requests.
            Dim criterias_ As IBCriterias = CheckCriterias(Criterias, satellite_)
            Try
                Dim request As New RequestExecutor(m_idsearchManager, criterias_, resultPathDir, satellite_)
                request.ExecuteRequest()
                If (request.getException IsNot Nothing) Then
                    ' For the satellite search, the inner exception's message is preferred when
                    ' there is one.
                    If (request.getException.InnerException IsNot Nothing) Then
                        Throw New BException(request.getException.InnerException.Message)
                    Else
                        Throw New BException(request.getException.Message)
                    End If
                End If

            Catch ex As Exception
                Throw New BException(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds a comma-separated list of enabled satellites starting from Nothing, which VB
    ''' concatenation treats as empty. With UseDali on the result is "DALI". With it off the result
    ''' is Nothing, and executeRequest then runs no satellite search.
    ''' </summary>
    Private Function RetrieveSat(ByRef criterias As IBCriterias) As String

        Dim sat As String = Nothing
        Dim delimiter As String = ""

        If BSettings.GetInstance.UseDali Then
            sat = sat + delimiter + DALI_SAT_NAME
            delimiter = ","
        End If

        Return sat
    End Function

    ''' <summary>
    ''' Clamps incidence to -60..60 for DALI only: a MinIncidence of -75 becomes -60, and a
    ''' MaxIncidence of 45 stays 45. Other names pass through unchanged, and the returned object is
    ''' the one passed in.
    ''' </summary>
    Private Function CheckCriterias(ByVal criterias As IBCriterias, ByVal sat_ As String) As IBCriterias
        Dim result As IBCriterias = criterias
        'DALI
        If (sat_.Equals("DALI")) Then
            If result.MinIncidence < -60 Then
                result.MinIncidence = -60
            End If
            If result.MaxIncidence > 60 Then
                result.MaxIncidence = 60
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Overwrites the given criteria in place with a zero-length date window at now, zero limits
    ''' and no area, sensor or station, then returns that same object.
    ''' </summary>
    Private Function SetCriteriasForCheckingConnection(ByVal criterias As IBCriterias) As IBCriterias
        Dim result As IBCriterias = criterias
        Dim currentDate As DateTime = DateTime.Now
        result.EndDate = currentDate
        result.StartDate = currentDate
        result.MaxCloudCoverage = 0
        result.MinIncidence = 0
        result.MaxIncidence = 0

        result.MinResolution = 0
        result.MaxResolution = 0
        result.SensorFamily = Nothing
        result.Rectangle = Nothing
        result.Polygon = Nothing
        result.UseArchiveStation = False
        result.ArchiveStationCode = Nothing
        Return result
    End Function

    ''' <summary>
    ''' The current criteria are passed as they are, together with the DALI name. Nothing is checked
    ''' when UseDali is off.
    ''' </summary>
    Public Sub CheckConnections() Implements IBSearchManager.CheckConnections
        If (BSettings.GetInstance.UseDali) Then
            m_idsearchManager.CheckSatelliteConnection(Criterias, DALI_SAT_NAME)
        End If
    End Sub
End Class

''' <summary>
''' Carries one search call: the data-layer manager, the criteria, the result directory and the
''' search tag ("ADM", "CCO" or a satellite name).
''' </summary>
Public Class RequestExecutor
    Private m_criteriasForSat As IBCriterias
    Private m_resultPathDir As String
    Private m_sat As String
    Private m_be As BException


    Public Function getException() As BException
        Return m_be
    End Function

    Private m_idsearchManager As IDSearchManager

    Public Sub New(ByRef idsearchManager As IDSearchManager, ByRef criteriasForSat As IBCriterias, ByRef resultPathDir As String, ByRef sat As String)
        m_idsearchManager = idsearchManager
        m_criteriasForSat = criteriasForSat
        m_resultPathDir = resultPathDir
        m_sat = sat
    End Sub

    ''' <summary>
    ''' Only BException is caught and kept; other exception types propagate to the caller.
    ''' getException stays Nothing until a call fails, and a later successful call does not reset
    ''' it.
    ''' </summary>
    Public Sub ExecuteRequest()
        Try
            m_idsearchManager.executeRequest(m_criteriasForSat, m_sat, m_resultPathDir)
        Catch ex As BException
            m_be = ex
        End Try
    End Sub


End Class
