''' <summary>
''' Loads countries from the file given to the constructor and hands out search criteria per country
''' code. The constructor only stores that file name. ReadParameters builds the DCountrySearch,
''' reads it and caches its country collection. GetCriterias delegates to that same DCountrySearch.
''' </summary>
Public Class BCountrySearch
    Implements IBCountrySearch
    Private m_DCountrySearch As IDCountrySearch
    Private m_Countries As System.Collections.ICollection
    Private m_CountryFile As String

    Public Sub New(ByVal p_CountryFile)
        m_CountryFile = p_CountryFile
    End Sub


    Public Sub ReadParameters() Implements IBCountrySearch.ReadParameters
        m_DCountrySearch = New DCountrySearch(m_CountryFile)
        m_DCountrySearch.ReadParameters()
        m_Countries = m_DCountrySearch.SearchedCountries()
    End Sub

    Public Property Countries() As System.Collections.ICollection Implements IBCountrySearch.Countries
        Get
            Return m_Countries
        End Get
        Set(ByVal value As System.Collections.ICollection)
            m_Countries = value
        End Set
    End Property

    ''' <summary>
    ''' m_DCountrySearch is created only in ReadParameters, so calling this before ReadParameters
    ''' dereferences Nothing.
    ''' </summary>
    Public Function GetCriterias(ByVal p_CountryCode As String) As IBCriterias Implements IBCountrySearch.GetCriterias
        Return m_DCountrySearch.GetCriterias(p_CountryCode)
    End Function
End Class
