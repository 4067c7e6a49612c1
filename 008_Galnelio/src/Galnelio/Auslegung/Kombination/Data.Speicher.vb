Namespace Galnelio.Auslegung.Kombination

    Partial Public Class Data

        ' Geschrieben nach den Aufrufern der Speicherseiten (GUI/PVSpeicher/UserPVSpeicherAlternativen.4.vb,
        ' UserPVSpeicherErgebnis.4.vb, UserPVSpeicherFilter.6.vb): das Speichersystem der Kombination
        ' und die Kennzahlen, die die Seiten aus ihm zeigen.

        ''' <summary>Das Speichersystem einer Kombination: ihr Speicher mit Hersteller, Typ, Leistung und Anzahl.</summary>
        Public Class Speichersystem
            Private ReadOnly m_Speicher As Galnelio.Artikel.PvSpeicher

            Public Sub New(ByVal p_Speicher As Galnelio.Artikel.PvSpeicher)
                m_Speicher = p_Speicher
            End Sub

            Public Function getHersteller() As String
                Return If(m_Speicher Is Nothing, String.Empty, m_Speicher.Hersteller)
            End Function

            Public Function getTyp() As String
                Return If(m_Speicher Is Nothing, String.Empty, m_Speicher.Typbezeichnung)
            End Function

            Public Function getNennleistung() As Double
                Return If(m_Speicher Is Nothing, 0.0, m_Speicher.getNennleistung_w())
            End Function

            Public Function getAnzahl() As Integer
                Return If(m_Speicher Is Nothing, 0, m_Speicher.Anzahl)
            End Function

            ''' <summary>Der Akku des Systems (sein Artikel ist der Speicher).</summary>
            Public Function getAkku() As Speichersystem
                Return Me
            End Function

            Public Function getArtikel() As Galnelio.Artikel.PvSpeicher
                Return m_Speicher
            End Function
        End Class

        Public Function getSpeichersystem() As Speichersystem
            Return New Speichersystem(Me.PVSpeicher)
        End Function

        ''' <summary>Der Speicher, den die Kombination mit dem Wechselrichter nutzt (Nothing ohne Speicher).</summary>
        Public ReadOnly Property examineWR As Galnelio.Artikel.PvSpeicher
            Get
                Return Me.PVSpeicher
            End Get
        End Property

        ''' <summary>Der Anteil der Energie, der in den Eigenverbrauch geht (die Eigenverbrauchsquote).</summary>
        Public Function getEnergieAnteilVerbrauch(ByVal p_Schalter1 As Boolean, ByVal p_Schalter2 As Boolean, ByVal p_DCSeitigGeladen As Boolean) As Double
            Return getEigenverbrauchsquote()
        End Function

        ''' <summary>Die Größe des Speichers in Wh (0 ohne Speicher).</summary>
        Public Function getAnlagen_GroessenAkkukWh(ByVal p_gruppiert As Boolean) As Double
            If Me.PVSpeicher Is Nothing Then Return 0.0
            Return Me.PVSpeicher.Kapatzitaet_Wh
        End Function

        ''' <summary>Die Speicherverluste in kWh.</summary>
        Public Function getSpeicherVerlusteGesamt(ByVal p_gruppiert As Boolean) As Double
            Return SpeicherVerluste_kWh
        End Function

        ''' <summary>Die Nummer der Kombination in ihrer Liste; gesetzt von der Auslegung.</summary>
        Public Property Nr_Kombination As Integer

        Public Function getNr_Kombination() As Integer
            Return Nr_Kombination
        End Function

        ''' <summary>Die Kombination ist vom Anwender festgehalten (bleibt bei neuer Speicherauslegung).</summary>
        Public Property Fixiert As Boolean

        ''' <summary>Der Eigenverbrauchsanteil der Kombination (die Eigenverbrauchsquote).</summary>
        ''' <summary>Geschrieben nach den Aufrufern (ModPVScout.72.vb): mindestens ein Wechselrichter der Kombination nimmt einen Speicher (seine Liste kombinierbarer Speicher ist nicht leer).</summary>
        Public ReadOnly Property WechselrichterEnthaeltKompatiblenpvspeicher As Boolean
            Get
                Return Global.ModPVscout.HatKombinationWrMitIntegriertenSpeicher(Me)
            End Get
        End Property

        Public Shared Function getAnteilEinspeisungUndEigenverbrauch(ByVal p_Kombination As Data, ByVal p_Schalter1 As Boolean, ByVal p_Schalter2 As Boolean, ByVal p_Waehrungsfaktor As Decimal) As Double
            If p_Kombination Is Nothing Then Return 0.0
            Return p_Kombination.getEigenverbrauchsquote()
        End Function

    End Class

    Partial Public Class DataList
        ''' <summary>Geschrieben nach den Aufrufern (ModPVscout.36.vb): die Dachzeichnung, aus der die Auslegung rechnet.</summary>
        Public Property cls_Dachzeichnung As Object
    End Class

End Namespace

Namespace Galnelio.Auslegung

    Partial Public Class Verschaltung

        ''' <summary>
        ''' Geschrieben nach den Aufrufern (GUI/PVSpeicher/UserPVSpeicherFilter.6.vb): die größte
        ''' Strangspannung (Leerlauf bei der tiefsten Modultemperatur) und der größte Strangstrom
        ''' (Kurzschluss bei der höchsten) über die MPP-Tracker der Verschaltung.
        ''' </summary>
        Public Class KennwerteDaten
            Public Property MaxSpannung As Decimal
            Public Property MaxStrom As Decimal
        End Class

        Public ReadOnly Property Kennwerte As KennwerteDaten
            Get
                Dim werte As New KennwerteDaten
                If Wechselrichter Is Nothing OrElse Wechselrichter.ListMPPTracker Is Nothing Then Return werte
                Dim tMin As Decimal = Global.ModPVscout.getMinTemperaturModulUoc_grad()
                Dim tMax As Decimal = Global.ModPVscout.getMaxTemperaturModul_grad()
                For mppt As Integer = 0 To Wechselrichter.ListMPPTracker.Count - 1
                    Dim modul As Galnelio.Artikel.PVModul = getPVModulAnMPPT(mppt)
                    If modul Is Nothing Then Continue For
                    werte.MaxSpannung = Math.Max(werte.MaxSpannung, modul.getUoc_V(tMin, 1000D, False) * getModuleProStringAmMPPT(mppt))
                    werte.MaxStrom = Math.Max(werte.MaxStrom, modul.getIsc_A(tMax, 1000D, False) * getStringsAmMPPT(mppt))
                Next
                Return werte
            End Get
        End Property

        ''' <summary>Die Verschaltung liegt auf verschatteten Modulen; gesetzt von der Verschattungsrechnung, sonst False.</summary>
        Public Property Verschattet As Boolean

        Public Function isVerschattet() As Boolean
            Return Verschattet
        End Function

    End Class

End Namespace

Namespace Galnelio.Artikel
    Partial Public Class PvSpeicher
        ''' <summary>Geschrieben nach den Aufrufern (GUI/PVSpeicher/UserPVSpeicherErgebnis.4.vb): die Typbezeichnung des Speichers.</summary>
        Public ReadOnly Property TypnummerBezeichnung As String
            Get
                Return Typbezeichnung
            End Get
        End Property
    End Class
End Namespace

Namespace Galnelio.Auslegung.MehrereDaecher.UebergabeParameter
    Partial Public Class DachInfo
        ' Geschrieben nach den Aufrufern (GUI/PVSpeicher/UserPVSpeicherPraesentation.3.vb): Schlüssel
        ' und Name des Daches, aus denen die Seite den Schlüssel der Wetterdaten bildet.
        Public ReadOnly Property Dach_Key As Integer
            Get
                Return DachID
            End Get
        End Property

        Public ReadOnly Property Dach_Name As String
            Get
                Return Dachname
            End Get
        End Property
    End Class
End Namespace
