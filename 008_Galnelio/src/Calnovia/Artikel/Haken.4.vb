' Extends the base hook article with three things. The first is a statics value table that is
' parsed from an application resource named after the article number, with a suffix for whether a
' mounting is present, and cached for the last flag used. The second is a set of yes/no tests that
' look up the article number in shared string collections. The third is a fastening-type choice
' built on those tests, in a fixed order. The remaining properties read and write backing fields
' directly.
Imports Galnelio.Typ

Namespace Calnovia.Artikel
Partial Public Class Haken
    Inherits Galnelio.Artikel.Haken

    ''' <summary>
    ''' Records which flag the cached table in m_StatikWerteTabelle was loaded for. It starts as
    ''' False, so the first call with True always triggers a reload.
    ''' </summary>
    Private m_MitAufsitz As Boolean

    ' The hook kind the catalogue lists hold: its article number.
    Public ReadOnly Property Art As String
        Get
            Return Me.Artikelnummer
        End Get
    End Property

    ''' <summary>
    ''' Default indexed property, so callers can write haken(True) or haken(False). For an article
    ''' number "ABC", True reads the resource "ABC-Auf" and False reads "ABC-Oh".
    ''' </summary>
    Default Public Property StatikWerteTabelle(ByVal p_MitAufsitz As Boolean) As Galnelio.Statik.StatikWerteTabelle
        Get
            ' A reload happens when there is no table, when it has no value list, when that list
            ' is empty, or when the flag differs from the one the cache was built for. Otherwise
            ' the cached table is returned without touching the resources.
            If m_StatikWerteTabelle Is Nothing OrElse m_StatikWerteTabelle.Werte Is Nothing OrElse m_StatikWerteTabelle.Werte.Count = 0 OrElse m_MitAufsitz <> p_MitAufsitz Then
                ' The table is cleared only on a flag change, so a table for the other variant is
                ' never handed out. When the flag is unchanged but the table is empty, the old
                ' object stays in place until a resource replaces it.
                If m_MitAufsitz <> p_MitAufsitz Then m_StatikWerteTabelle = Nothing
                ' The flag is updated before the lookup. A failed lookup therefore still counts as
                ' loaded for this flag, and later calls retry only while the table is Nothing or
                ' empty.
                m_MitAufsitz = p_MitAufsitz
                Dim l_Resourcemanager = Global.My.Resources.ResourceManager
                ' Len returns 0 for Nothing as well as for "", so an article without a number
                ' skips the resource lookup entirely.
                Dim l_Zusatztext As String = Art
                ' When Art is empty or no resource matches, the field keeps its earlier value for
                ' the same flag, or Nothing after a flag change, and that value is returned.
                If Len(l_Zusatztext) > 0 Then
                    If p_MitAufsitz Then
                        l_Zusatztext = l_Zusatztext & "-Auf"
                    Else
                        l_Zusatztext = l_Zusatztext & "-Oh"
                    End If
                    ' ResourceManager.GetString returns Nothing when no resource has this name. It
                    ' looks the name up for the current UI culture.
                    Dim l_Statikwerte As String = l_Resourcemanager.GetString(l_Zusatztext)
                    If Not String.IsNullOrEmpty(l_Statikwerte) Then
                        ' The resource text is handed to the table constructor through a
                        ' StringReader, so the table parses it as if reading a file.
                        m_StatikWerteTabelle = New Galnelio.Statik.StatikWerteTabelle(New System.IO.StringReader(l_Statikwerte))
                    End If
                End If
            End If

            Return m_StatikWerteTabelle
        End Get
        Set(ByVal value As Galnelio.Statik.StatikWerteTabelle)
            ' The setter ignores its index and leaves m_MitAufsitz alone. Suppose m_MitAufsitz is
            ' False and the code assigns haken(True) = t. The next read of haken(True) sees a flag
            ' mismatch, discards t and reloads from resources.
            m_StatikWerteTabelle = value
        End Set
    End Property

    ''' <summary>
    ''' The checks run in a fixed order and the first match wins. For example, an article found both
    ''' in HakenStandard and in blechGeeignet yields BITUMEN, never a sheet-metal fastening. An
    ''' article that matches none of the tests yields NICHTBERUECKSICHTIGT.
    ''' </summary>
    Public Function getBefestigungsmittel() As Calnovia.Typ.Befestigungsmittel
        If Me.istBiberschwanz() Then Return Calnovia.Typ.Befestigungsmittel.BIBERSCHWANZ
        If Me.istHakenStandard() Then Return Calnovia.Typ.Befestigungsmittel.BITUMEN
        If Me.istTegalit() Then Return Calnovia.Typ.Befestigungsmittel.TEGALIT
        If Me.istStockschraube() Then
            ' String.Equals is an ordinal, case-sensitive comparison. Only this exact article
            ' number gets the reinforced screw variant, and every other match of istStockschraube
            ' gets STOCKSCHRAUBE.
            If String.Equals(Me.Art, "TEGA-HAKEN_STEIL_HORIZONTAL") Then Return Calnovia.Typ.Befestigungsmittel.STOCKSCHRAUBE_VERSTAERKT
            Return Calnovia.Typ.Befestigungsmittel.STOCKSCHRAUBE
        End If
        If Me.istFrankfurterPfanne() Then Return Calnovia.Typ.Befestigungsmittel.ZIEGEL
        ' Among sheet-metal articles, membership in Rapidhaken selects TRAPEZBLECH. Every other
        ' sheet-metal article falls to BLECHFALZKLEMME.
        If Me.istGeeignetFuerBlech() Then
            If Me.istRapidHaken() Then Return Calnovia.Typ.Befestigungsmittel.TRAPEZBLECH
            Return Calnovia.Typ.Befestigungsmittel.BLECHFALZKLEMME
        End If

        Return Calnovia.Typ.Befestigungsmittel.NICHTBERUECKSICHTIGT
    End Function

    ''' <summary>
    ''' Each of these tests is a linear scan with an ordinal, case-sensitive match and stops at the
    ''' first hit. An empty collection gives False. If Art is Nothing, the result is True only when
    ''' the collection itself holds Nothing.
    ''' </summary>
    Public Function istGeeignetFuerSparren() As Boolean
        Dim l_Result As Boolean = False
        For Each hakentyp In sparrenGeeignet
            If String.Equals(Art, hakentyp) Then
                l_Result = True
                Exit For
            End If
        Next
        Return l_Result
    End Function
    ''' <summary>
    ''' Same scan as the rafter test, but over pfettenGeeignet. The result is independent of the
    ''' rafter and sheet-metal tests, so an article may pass several of them.
    ''' </summary>
    Public Function istGeeignetFuerPfetten() As Boolean
        Dim l_Result As Boolean = False
        For Each hakentyp In pfettenGeeignet
            If String.Equals(Art, hakentyp) Then
                l_Result = True
                Exit For
            End If
        Next
        Return l_Result
    End Function
    ''' <summary>
    ''' getBefestigungsmittel reaches this test only after the Biberschwanz, standard, Tegalit,
    ''' Stockschraube and Frankfurter Pfanne tests have all failed.
    ''' </summary>
    Public Function istGeeignetFuerBlech() As Boolean
        Dim l_Result As Boolean = False
        For Each hakentyp In blechGeeignet
            If String.Equals(Art, hakentyp) Then
                l_Result = True
                Exit For
            End If
        Next
        Return l_Result
    End Function

    ''' <summary>
    ''' A hit here makes getBefestigungsmittel return BITUMEN. That decision comes before any
    ''' Tegalit, screw or sheet-metal check.
    ''' </summary>
    Public Function istHakenStandard() As Boolean
        Dim l_Result As Boolean = False
        For Each hakentyp In HakenStandard
            If String.Equals(Art, hakentyp) Then
                l_Result = True
                Exit For
            End If
        Next
        Return l_Result
    End Function
    ''' <summary>
    ''' getBefestigungsmittel consults this test only for articles already found in blechGeeignet.
    ''' An article listed here but not there has no effect on the fastening choice.
    ''' </summary>
    Public Function istRapidHaken() As Boolean
        Dim l_Result As Boolean = False
        For Each hakentyp In Rapidhaken
            If String.Equals(Art, hakentyp) Then
                l_Result = True
                Exit For
            End If
        Next
        Return l_Result
    End Function
    ''' <summary>
    ''' Compares Art against its own collection, so a vertical rapid hook need not also appear in
    ''' Rapidhaken.
    ''' </summary>
    Public Function istRapidHakenVertikal() As Boolean
        Dim l_Result As Boolean = False
        For Each hakentyp In RapidHakenVertikal
            If String.Equals(Art, hakentyp) Then
                l_Result = True
                Exit For
            End If
        Next
        Return l_Result
    End Function
    ''' <summary>
    ''' A hit yields ZIEGEL only when none of the earlier tests in getBefestigungsmittel matched.
    ''' </summary>
    Public Function istFrankfurterPfanne() As Boolean
        Dim l_Result As Boolean = False
        For Each hakentyp In frankfurterPfanne
            If String.Equals(Art, hakentyp) Then
                l_Result = True
                Exit For
            End If
        Next
        Return l_Result
    End Function


    ''' <summary>
    ''' From here on, each property reads and writes its backing field with no validation. Any
    ''' value, including a negative length, is stored as given.
    ''' </summary>
    Public Property GestellsystemArt As Galnelio.Typ.GestellsystemArt
        Get
            Return m_GestellsystemArt
        End Get
        Set(ByVal value As Galnelio.Typ.GestellsystemArt)
            m_GestellsystemArt = value
        End Set
    End Property

    Public Property Hakenbreite_mm() As Double
        Get
            Return m_Hakenbreite_mm
        End Get
        Set(ByVal value As Double)
            m_Hakenbreite_mm = value
        End Set
    End Property

    Public Property Dicke_t_mm() As Double
        Get
            Return m_Dicke_t_mm
        End Get
        Set(ByVal value As Double)
            m_Dicke_t_mm = value
        End Set
    End Property

    Public Property Schenkel1_mm() As Double
        Get
            Return m_Schenkel1_mm
        End Get
        Set(ByVal value As Double)
            m_Schenkel1_mm = value
        End Set
    End Property


    ''' <summary>
    ''' The Min and Max pairs are stored independently, so nothing prevents a minimum larger than
    ''' its maximum.
    ''' </summary>
    Public Property Schenkel2Min_mm() As Double
        Get
            Return m_Schenkel2Min_mm
        End Get
        Set(ByVal value As Double)
            m_Schenkel2Min_mm = value
        End Set
    End Property


    Public Property Schenkel2Max_mm() As Double
        Get
            Return m_Schenkel2Max_mm
        End Get
        Set(ByVal value As Double)
            m_Schenkel2Max_mm = value
        End Set
    End Property


    Public Property Schenkel3_mm() As Double
        Get
            Return m_Schenkel3_mm
        End Get
        Set(ByVal value As Double)
            m_Schenkel3_mm = value
        End Set
    End Property


    Public Property Schenkel4Min_mm() As Double
        Get
            Return m_Schenkel4Min_mm
        End Get
        Set(ByVal value As Double)
            m_Schenkel4Min_mm = value
        End Set
    End Property

    Public Property Schenkel4Max_mm() As Double
        Get
            Return m_Schenkel4Max_mm
        End Get
        Set(ByVal value As Double)
            m_Schenkel4Max_mm = value
        End Set
    End Property


    Public Property Fussplatte_mm() As Double
        Get
            Return m_Fussplatte_mm
        End Get
        Set(ByVal value As Double)
            m_Fussplatte_mm = value
        End Set
    End Property


    Public Property E1_mm() As Double
        Get
            Return m_E1_mm
        End Get
        Set(ByVal value As Double)
            m_E1_mm = value
        End Set
    End Property


    Public Property E2_mm() As Double
        Get
            Return m_E2_mm
        End Get
        Set(ByVal value As Double)
            m_E2_mm = value
        End Set
    End Property


    ''' <summary>
    ''' Whole screw count. Zero and negative values are accepted unchanged.
    ''' </summary>
    Public Property Schraubenanzahl_stueck() As Integer
        Get
            Return m_Schraubenanzahl_stueck
        End Get
        Set(ByVal value As Integer)
            m_Schraubenanzahl_stueck = value
        End Set
    End Property


    Public Property Neigung_grad() As Double
        Get
            Return m_Neigung_grad
        End Get
        Set(ByVal value As Double)
            m_Neigung_grad = value
        End Set
    End Property


    ''' <summary>
    ''' A plain flag with no link to Fussplatte_mm. Setting one does not change the other.
    ''' </summary>
    Public Property FussplatteGeschw() As Boolean
        Get
            Return m_FussplatteGeschw
        End Get
        Set(ByVal value As Boolean)
            m_FussplatteGeschw = value
        End Set
    End Property


    Public Property Lloch_mm() As Double
        Get
            Return m_Lloch_mm
        End Get
        Set(ByVal value As Double)
            m_Lloch_mm = value
        End Set
    End Property


    Public Property ElochAussen_mm() As Double
        Get
            Return m_ElochAussen_mm
        End Get
        Set(ByVal value As Double)
            m_ElochAussen_mm = value
        End Set
    End Property


    Public Property Schnitt1EInnen_mm() As Double
        Get
            Return m_Schnitt1EInnen_mm
        End Get
        Set(ByVal value As Double)
            m_Schnitt1EInnen_mm = value
        End Set
    End Property


    Public Property Schnitt1EAussen_mm() As Double
        Get
            Return m_Schnitt1EAussen_mm
        End Get
        Set(ByVal value As Double)
            m_Schnitt1EAussen_mm = value
        End Set
    End Property

    Public Property KlickTopVariante() As Variante
        Get
            Return m_KlickTopVariante
        End Get
        Set(ByVal value As Variante)
            m_KlickTopVariante = value
        End Set
    End Property

    ''' <summary>
    ''' Stored separately from KlickTopVariante. The two are not kept in step by this class.
    ''' </summary>
    Public Property KlickTopArtikelnummer() As String
        Get
            Return m_KlickTopArtikelnummer
        End Get
        Set(ByVal value As String)
            m_KlickTopArtikelnummer = value
        End Set
    End Property

    Public Property Trapzeblechhalter_a_mm() As Double
        Get
            Return m_Trapzeblechhalter_a_mm
        End Get
        Set(ByVal value As Double)
            m_Trapzeblechhalter_a_mm = value
        End Set
    End Property
    Public Property Trapzeblechhalter_b_mm() As Double
        Get
            Return m_Trapzeblechhalter_b_mm
        End Get
        Set(ByVal value As Double)
            m_Trapzeblechhalter_b_mm = value
        End Set
    End Property

    Public Property Trapzeblechhalter_c_mm() As Double
        Get
            Return m_Trapzeblechhalter_c_mm
        End Get
        Set(ByVal value As Double)
            m_Trapzeblechhalter_c_mm = value
        End Set
    End Property
    Public Property Trapzeblechhalter_d_mm() As Double
        Get
            Return m_Trapzeblechhalter_d_mm
        End Get
        Set(ByVal value As Double)
            m_Trapzeblechhalter_d_mm = value
        End Set
    End Property

    ''' <summary>
    ''' Measured in centimetres, unlike the millimetre dimensions above.
    ''' </summary>
    Public Property Wellenraster_cm() As Double
        Get
            Return m_Wellenraster_cm
        End Get
        Set(ByVal value As Double)
            m_Wellenraster_cm = value
        End Set
    End Property

    ''' <summary>
    ''' Decimal rather than Double, unlike the other dimensions. Arithmetic mixing it with them
    ''' needs an explicit conversion.
    ''' </summary>
    Public Property SchraubenDurchmesser_mm() As Decimal
        Get
            Return m_SchraubenDurchmesser_mm
        End Get
        Set(ByVal value As Decimal)
            m_SchraubenDurchmesser_mm = value
        End Set
    End Property
    Public Property SchraubenLaenge_mm() As Decimal
        Get
            Return m_SchraubenLaenge_mm
        End Get
        Set(ByVal value As Decimal)
            m_SchraubenLaenge_mm = value
        End Set
    End Property

    ''' <summary>
    ''' These shared lists are read by every instance's yes/no tests. Each must be assigned before
    ''' the first test runs, because For Each over Nothing throws a NullReferenceException.
    ''' </summary>
    Private Shared HakenStandard As ICollection(Of String)
    Private Shared RapidHakenVertikal As ICollection(Of String)
    Private Shared Rapidhaken As ICollection(Of String)
    Private Shared frankfurterPfanne As ICollection(Of String)
    Private Shared sparrenGeeignet As ICollection(Of String)
    Private Shared pfettenGeeignet As ICollection(Of String)
    Private Shared blechGeeignet As ICollection(Of String)

End Class
End Namespace
