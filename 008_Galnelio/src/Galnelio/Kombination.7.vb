' Holds the calculations and conversions of a Kombination that act on its list of Verschaltungen.
' It sums the AC power of their inverters to relate it to the installed PV power, passes terminal
' correction down to each Verschaltung, converts the list into an Auslegung.Kombination.Data with
' each entry's repeat count, and exposes the Verschaltungen through IData as a freshly built
' interface list.
Imports System.Xml.Serialization
Imports Galnelio.[Interface].Strangverschaltung.Kombination

Namespace Galnelio

    Partial Public Class Kombination
        Implements IXmlSerializable, IData

        'bezogen auf eine Phase. 12 für 3 

        Public Property ManuellBearbeitet() As Boolean
            Get
                Return m_ManuellBearbeitet
            End Get
            Set(ByVal Value As Boolean)
                m_ManuellBearbeitet = Value
            End Set
        End Property

        ''' <summary>
        ''' The IData value comes from getAnzahlStraenge, so both always agree.
        ''' </summary>
        Public ReadOnly Property AnzahlStraenge() As Integer Implements IData.AnzahlStraenge
            Get
                Return Me.getAnzahlStraenge()
            End Get
        End Property

        ''' <summary>
        ''' Berechnet den Anteil von P_AC,max an der installierten Leistung im Strang P_PV,module,stc
        ''' Annahmen:
        ''' - Pro Wechselrichter kann nur ein String angeschlossen werden.   
        ''' </summary>
        ''' <param name="p_Leistungsfaktor_CosPhi">Leistungsfaktor CosPhi/Lagging</param>
        ''' <remarks>Verhaeltnis P_PV,module,stc zu P_AC,nenn(Strang) funkt nur für Strangauslegung. bei mehreren Strängen pro WR: geht schief</remarks>
        Public Function calcLeistungsverhaeltnis_PpvStc_durch_PacMax_prozent(ByVal p_Leistungsfaktor_CosPhi As Decimal) As Decimal
            Dim pacmax As Decimal = 0
            Dim ver As Verschaltung

            For Each ver In Me.m_arrVerschaltungen
                ' Uses PacMax when the inverter provides it and falls back to PacNenn otherwise,
                ' so every Verschaltung adds to the sum.
                If ver.Wechselrichter.PacMaxVorhanden Then
                    pacmax += ver.Wechselrichter.PacMax_VA
                Else
                    pacmax += ver.Wechselrichter.PacNenn_VA
                End If
            Next

            ' Avoids dividing by zero when there are no Verschaltungen or every inverter reports 0
            ' VA.
            If pacmax = 0 Then
                Return 0
            End If

            ' Total PV power over summed AC power as a percentage, divided by the project's strand
            ' count. Example: 6000 W / 5000 VA * 100 / 2 strands = 60.
            Return Me.calcGesamtPVLeistung_W() / pacmax * 100 / g_projekt.AnzahlStraenge
        End Function

        Private Shared Function HatWechselrichter(ByVal ver As Verschaltung) As Boolean
            Return Not (ver.Wechselrichter Is Nothing)
        End Function

        ''' <summary>
        ''' Hands out a Clone of the inverter instead of the stored reference.
        ''' </summary>
        Private Shared Function Wechselrichter(ByVal ver As Verschaltung) As Global.PVscout.Artikel.Wechselrichter
            Return CType(ver.Wechselrichter.Clone(), Global.PVscout.Artikel.Wechselrichter)
        End Function

        Public Sub KorregiereAnschlussklemmenMitMPPT()
            ' Skips the loop when there is no list yet.
            If Me.Verschaltungen Is Nothing Then
                Exit Sub
            End If
            If Me.Verschaltungen.Count > 0 Then
                For i As Integer = 0 To Me.Verschaltungen.Count - 1
                    Me.Verschaltungen(i).KorregiereAnschlussklemmenMitMPPT()
                Next
            End If
        End Sub

        ''' <remarks>Um mehrfache Referenzen zu vermeiden ist die WR-Liste als 
        ''' ganzer Wert serialisiert, d.H. immer als Kopie vorhanden.</remarks>
        Public Function KonvertToDataList(ByVal p_Neigung As Double, p_Ausrichtung As Double) As Auslegung.Kombination.Data
            Dim i As Integer
            Dim RetKombi As New Auslegung.Kombination.Data

            With RetKombi
                For i = 0 To Me.Verschaltungen.Count - 1
                    ' Pairs each Verschaltung with the repeat count at the same index in
                    ' m_arrVerschaltungenWieOft. Both lists must stay index-aligned and equally
                    ' long.
                    .addVerschaltung(Me.Verschaltungen(i).KonvertToVerschaltung(p_Neigung, p_Ausrichtung), Me.m_arrVerschaltungenWieOft(i))
                Next
            End With
            Return RetKombi
        End Function


#Region "IData"

        ''' <summary>
        ''' Builds a new list on each call, so adding to or removing from it leaves the Kombination
        ''' unchanged. If Verschaltungen is Nothing, it returns an empty list.
        ''' </summary>
        Private ReadOnly Property VerschaltungenIB() As System.Collections.Generic.List(Of [Interface].Strangverschaltung.IVerschaltung) Implements IData.Verschaltungen
            Get
                Dim liste As List(Of [Interface].Strangverschaltung.IVerschaltung) = New List(Of [Interface].Strangverschaltung.IVerschaltung)
                If Me.Verschaltungen IsNot Nothing Then
                    For Each ver As Verschaltung In Me.Verschaltungen
                        liste.Add(ver)
                    Next
                End If

                Return liste
            End Get
        End Property

#End Region
    End Class
End Namespace
