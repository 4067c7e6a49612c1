' Pairs an article number with a price, starting from an empty string and zero, and builds new
' independent instances from either a given instance or the current one.
Namespace Galnelio
Partial Public Class DbPreise

#Region "Properties"

    Private m_Artikelnummer As String
    Private m_Preis As Decimal

    Public Property Artikelnummer As String
        Get
            Return m_Artikelnummer
        End Get
        Set(value As String)
            m_Artikelnummer = value
        End Set
    End Property

    Public Property Preis As Decimal
        Get
            Return m_Preis
        End Get
        Set(value As Decimal)
            m_Preis = value
        End Set
    End Property

#End Region

#Region "Constructors"

    Public Sub New()

	    m_Artikelnummer = String.Empty
	    m_Preis = 0

    End Sub

#End Region

#Region "Copy"


    ''' <summary>
    ''' Reads only the argument's values and never this instance's, so it can be called on any
    ''' instance; passing Nothing fails when its properties are read.
    ''' </summary>
    Public Function Copy( p_toCopy As DbPreise ) As DbPreise
        return New DbPreise With { .Artikelnummer = p_ToCopy.Artikelnummer, .Preis = p_ToCopy.Preis }
    End Function

    ''' <summary>
    ''' Reads the backing fields directly rather than going through the properties.
    ''' </summary>
    Public Function Copy( ) As DbPreise
        Return New DbPreise With { .Artikelnummer = m_Artikelnummer, .Preis = m_Preis }
    End Function


#End Region


End Class
End Namespace
