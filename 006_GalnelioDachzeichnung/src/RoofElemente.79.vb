' Lays out and selects the cables that join the junction boxes of PV modules in this roof panel.
' erzeugeKabelZwischenAnschlussDose is the entry point for automatic layout. It works only in the
' string-wiring mode and can rebuild one string or, with -1/-1, every key in
' sortDicVerteilungStrangverschaltung. KabelAuslegungAutomatischeVariante cables one string from
' its start module, through each adjacent pair, to its end module. The two layout variants share
' listeKabel and listeAnschlussDosenPVModul with the selection methods, which clear
' listeSelectiereAnschlussDosen.
Imports Galnelio.Dachzeichnung.Controls.Objekte.roof
Imports Galnelio.Dachzeichnung.Controls.Objekte.text
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Shapes.PolygonShape


Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Galnelio.Sprache.IControlMultiLanguage

#Region "Attributes *************************"

#End Region


#Region "Properties"

#End Region



#Region "Methoden -> Auslegung von AnschlussDosen und Kabel"

    Public Function getAbstandWegVonDerAnschlussDoseMalFactor() As Decimal
        ' Scales a base offset of 10 by this panel's scale relative to the roof's, e.g.
        ' m_ScaleFactor 2 and parentRoof.ScaleFactor 4 give 5.
        Return 10.0F * m_ScaleFactor / parentRoof.ScaleFactor
    End Function


    Public Sub erzeugeKabelZwischenAnschlussDose(p_wrNr As Integer, p_strangNr As Integer)

        If Me.DachModus <> enumDachModus.StrangverschaltungVekabelungsEbene Then
            Return
        End If

        If Me.listeAnschlussDosenPVModul Is Nothing Then
            Return
        End If

        If Me.listeAnschlussDosenPVModul.Count = 0 Then
            Return
        End If

        If Me.listeKabel Is Nothing Then
            Me.listeKabel = New List(Of Kabel)
        End If

        ' Once any cable exists, only a fully specified string (both indices 0 or above) gets past
        ' this point, so the all-strings run with -1/-1 happens only while listeKabel is empty.
        If Me.listeKabel.Count <> 0 Then
            If p_wrNr <= -1 OrElse p_strangNr <= -1 Then
                Return
            End If
        End If

        If p_wrNr > -1 AndAlso p_strangNr > -1 Then
            ' The string's existing cables are removed before it is laid out again, so repeated
            ' calls do not stack duplicate cables.
            Me.alleKabelEinesStrangsLoeschen(Me.getModuleEinesStrangsSortiert(p_wrNr, p_strangNr), False)
        End If

        If Me.listeKabel Is Nothing Then
            Me.listeKabel = New List(Of Kabel)
        End If

        If Me.sortDicVerteilungStrangverschaltung Is Nothing Then
            Return
        End If

        If p_wrNr = -1 AndAlso p_strangNr = -1 Then
            ' alle Straenge, Schluessel im Format "WR@Strang"
            For Each schluessel As String In Me.sortDicVerteilungStrangverschaltung.Keys
                ' Keys must split into exactly two parts on "@"; other keys are skipped, and CInt
                ' throws if a part is not numeric.
                Dim teile As String() = schluessel.Split(New Char() {"@"c})
                If teile.GetLength(0) = 2 Then
                    ' Orientation is read from the first module in ListePVModule and applied to
                    ' every string, so that list must not be empty here.
                    If Me.istModulHochkant(Me.ListePVModule(0)) Then
                        Me.KabelAuslegungAutomatischeVariante(CInt(teile(0)), CInt(teile(1)), True)
                    Else
                        Me.KabelAuslegungAutomatischeVariante(CInt(teile(0)), CInt(teile(1)), False)
                    End If
                End If
            Next
        Else
            If Me.istModulHochkant(Me.ListePVModule(0)) Then
                Me.KabelAuslegungAutomatischeVariante(p_wrNr, p_strangNr, True)
            Else
                Me.KabelAuslegungAutomatischeVariante(p_wrNr, p_strangNr, False)
            End If
        End If

        ' After layout, the cable selection and the multi-module marking are cleared, and the
        ' parent roof is redrawn to show the new cables.
        Me.deSelectKabel()
        Me.strangVerschaltungSonderMakierungMehrerePVModule = False
        Me.parentRoof.Invalidate()
    End Sub


    Private Sub KabelAuslegungAutomatischeVariante(p_WRindex As Integer, p_StrangIndex As Integer, p_ModuleHochkant As Boolean)

        ' The modules come back sorted, and the loop below joins each one to the next. A string of
        ' one module gets only start and end cables, and an empty list gets no cables at all.
        Dim liste_pvModule As List(Of PVModul) = getModuleEinesStrangsSortiert(p_WRindex, p_StrangIndex)
        Dim prevModul As PVModul = Nothing
        Dim objAnschlussDose1, objAnschlussDose2 As AnschlussDosePVModul

        ' Anfang des Strangs
        prevModul = getModulMitKleinsterFortlaufenderStrangNummerAusListe(liste_pvModule)
        ' The start cable attaches to the module with the smallest running string number, and the
        ' end cable to the one with the largest.
        If prevModul IsNot Nothing Then
            Me.AnfangsKabelErzeugen(RoofControlToPVModulToAnschlussDose(prevModul.ID), p_ModuleHochkant, enumAnlegeArtDesKabels.Automatisch)
        End If

        For index As Integer = 0 To liste_pvModule.Count - 2
            objAnschlussDose1 = RoofControlToPVModulToAnschlussDose(liste_pvModule(index).ID)
            objAnschlussDose2 = RoofControlToPVModulToAnschlussDose(liste_pvModule(index + 1).ID)

            ' Portrait modules are linked with kabelAuslegungsVarianteEinzelModuelHochkant, landscape
            ' ones with KabelAuslegungsVarianteEinzelModuleQuerkant.
            If p_ModuleHochkant Then
                Me.kabelAuslegungsVarianteEinzelModuelHochkant(objAnschlussDose1, objAnschlussDose2, liste_pvModule(index), liste_pvModule(index + 1), enumAnlegeArtDesKabels.Automatisch)
            Else
                Me.KabelAuslegungsVarianteEinzelModuleQuerkant(objAnschlussDose1, objAnschlussDose2, liste_pvModule(index), liste_pvModule(index + 1), enumAnlegeArtDesKabels.Automatisch)
            End If
        Next

        ' Ende des Strangs
        prevModul = getModulMitGroessterFortlaufenderStrangNummerAusListe(liste_pvModule)
        If prevModul IsNot Nothing Then
            Me.EndKabelErzeugen(RoofControlToPVModulToAnschlussDose(prevModul.ID), p_ModuleHochkant, enumAnlegeArtDesKabels.Automatisch)
        End If

        Me.deSelectKabel()
    End Sub

    ''' <summary>
    ''' Joins two junction boxes the user picked, as a user-defined cable. The output box and the
    ''' input box must belong to different modules of the same inverter and string. The output box
    ''' must not already have an outgoing cable, and the input box must not have an incoming one.
    ''' </summary>
    Private Sub kabelAuslegungManuelVariante(p_AnschlussDoseModul1 As AnschlussDosePVModul, p_AnschlussDoseModul2 As AnschlussDosePVModul)

        Dim pvModul1 As PVModul = getPVModulAusListe(p_AnschlussDoseModul1.ModulID)
        Dim pvModul2 As PVModul = getPVModulAusListe(p_AnschlussDoseModul2.ModulID)

        ' nur Module desselben Wechselrichters und Strangs verbinden
        If pvModul1.WRnummer <> pvModul2.WRnummer OrElse pvModul1.StrangNummer <> pvModul2.StrangNummer Then
            Return
        End If

        If p_AnschlussDoseModul1.hatAusgangsKabel Then
            Return
        End If

        If p_AnschlussDoseModul2.hatEingangsKabel Then
            Return
        End If

        If p_AnschlussDoseModul1.ModulID = p_AnschlussDoseModul2.ModulID Then
            Return
        End If

        ' The event fires only after all checks pass and before any cable is drawn, so handlers
        ' receive the cable and box lists as they were before the change.
        RaiseEvent StrangVerschaltungVerkabelungVorManuellerBearbeitungSpeichern(Me, enumArbeitsSchrittStrangverschaltung.KabelManuellZeichnen, Me.listeKabel, Me.listeAnschlussDosenPVModul, DirectCast(getSelectedRaceway(), Controls.Kabel))

        ' Unlike the automatic variant, orientation is taken from the first picked module.
        If Me.istModulHochkant(pvModul1) Then
            Me.kabelAuslegungsVarianteEinzelModuelHochkant(p_AnschlussDoseModul1, p_AnschlussDoseModul2, pvModul1, pvModul2, enumAnlegeArtDesKabels.Benutzerdefiniert)
        Else
            Me.KabelAuslegungsVarianteEinzelModuleQuerkant(p_AnschlussDoseModul1, p_AnschlussDoseModul2, pvModul1, pvModul2, enumAnlegeArtDesKabels.Benutzerdefiniert)
        End If
    End Sub



#End Region

#Region "Methoden -> Selecktieren von AnschlussDosen und Kabeln"


    Public Sub deselectAnschlussdosen()
        If Me.listeAnschlussDosenPVModul IsNot Nothing Then

            For index As Integer = 0 To Me.listeAnschlussDosenPVModul.Count - 1
                Me.deselectAnschlussDose(Me.listeAnschlussDosenPVModul.Item(index), False)
            Next

            ' The selection list is replaced with a new empty list rather than cleared in place.
            Me.listeSelectiereAnschlussDosen = New List(Of AnschlussDosePVModul)

            deSelectAnschlussDosenUndKabel()

        End If
    End Sub


    Public Sub DeSelectierteAnschlussdoseAusMerklisteStreichen(p_AnschlussDose As AnschlussDosePVModul)
        If Me.listeSelectiereAnschlussDosen IsNot Nothing Then
            If Me.listeSelectiereAnschlussDosen.Count > 0 Then
                ' Nothing happens when the selection list is empty. Removing a box that is not in
                ' the list leaves the list unchanged.
                Call Me.deselectAnschlussDose(p_AnschlussDose, False)
                Me.listeSelectiereAnschlussDosen.Remove(p_AnschlussDose)
            End If
        End If
    End Sub

#End Region

End Class
