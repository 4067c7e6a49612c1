Imports Galnelio.Interface.Statik
Namespace SK
''' <summary>Form Faktor berechnung für DIN 1055-5 NCI 5.3.4</summary>
Friend Class FormFaktor
    Inherits Galnelio.Lastberechnung.FormFaktor

#Region "Konstruktoren"
    ''' <summary>
    ''' Standardkonstruktor für Datenstream und XMLSerialisierung
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' A parameterless constructor for XML serialization, as in the base class.
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Konstruktor
    ''' </summary>
    ''' <param name="p_Dach">Das Dach für die Berechnung</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal p_Dach As IDach)
        MyBase.New(p_Dach)
    End Sub
#End Region

#Region "Funktionen"
    ''' <summary>
    ''' Funtion zur Berechnung des Faktors bei Berücksichtigung des Kollektorenträgers
    ''' </summary>
    ''' <returns>Faktor aus Tabelle</returns>
    ''' <remarks></remarks>
    Public Overrides Function berechne() As Decimal
        'Geringere Formfaktor
        If (CType(m_Dach, Statik.Dach).Neigung_Grad <= FormFaktor.c_MittlereGrenze) Then
            ' Up to and including the middle limit, the full factor applies.
            Return FormFaktor.c_Faktor
            'Höherer Formfaktor
        ElseIf (CType(m_Dach, Statik.Dach).Neigung_Grad > FormFaktor.c_ObereGrenze) Then
            ' Above the upper limit there is no snow load. Between the limits the linear formula
            ' reaches exactly zero at the upper limit, so the two branches meet there.
            Return CDec(0)
        Else
            'Mittlerer Formfaktor
            Return ((FormFaktor.c_Faktor * (FormFaktor.c_ObereGrenze - CType(m_Dach, Statik.Dach).Neigung_Grad)) / FormFaktor.c_MittlereGrenze)
        End If
    End Function
#End Region
End Class
End Namespace
