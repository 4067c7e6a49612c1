' Builds the cables that connect module junction boxes on this panel, each as a list of corner
' points starting at a box's pole. Each method picks its corner points from the pole positions and
' the cable spacing KabelAbstand_cm. It then constructs a Controls.Kabel with the next cable ID,
' this panel as owner, start and end overhangs of half the module spacing plus the matching
' overhang field, and the ratio of this panel's scale factor to the parent roof's. Every new cable
' is appended to listeKabel, and its name is written onto the pole properties of the boxes it
' touches, so each box records which cable sits on which pole.
Imports Galnelio.Dachzeichnung.Controls

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Sprache.IControlMultiLanguage

    ''' <summary>
    ''' Connects the plus pole of the first box to the minus pole of the second with a right-angled
    ''' route, choosing one of three cases in order: bow flag, module 1 lying right of module 2,
    ''' otherwise.
    ''' </summary>
    Private Sub VerbindungZwischenMinusUndPlusPolErzeugenWaagrechteDarstellungBeiVonUntenNachOben(ByVal p_AnschlussDoseModul1 As AnschlussDosePVModul, ByVal p_AnschlussDoseModul2 As AnschlussDosePVModul, ByVal p_istBogenRechts As Boolean, ByVal p_AnlegeArtDesKabels As enumAnlegeArtDesKabels)
        Dim neuerKabelPunkt As PointF
        Dim neuesKabel As Controls.Kabel
        Dim neueKabelListe As List(Of PointF)
        Dim form As enumFormDesKabels
        Dim xVersatz As Decimal
        Dim versatz As Decimal
        Dim p1 As Point
        Dim p2 As Point

        neueKabelListe = New List(Of PointF)
        p1 = p_AnschlussDoseModul1.ModulPosition
        p2 = p_AnschlussDoseModul2.ModulPosition
        ' This is the horizontal gap between the two module positions, and the last branch uses a
        ' third of it as its sideways step. Example: module X positions 100 and 40 give xVersatz
        ' 60 and versatz 20, so the vertical leg runs 20 units left of the plus pole.
        xVersatz = Math.Abs(p1.X - p2.X)
        versatz = xVersatz / 3
        form = enumFormDesKabels.Sonderform

        ' The route leaves the plus pole one spacing toward larger X, then moves to a Y smaller
        ' than the plus pole by module 1's height plus one spacing so the cable clears the module.
        ' It then runs across to the minus pole's X and drops onto the pole.
        If p_istBogenRechts Then
            neueKabelListe.Add(p_AnschlussDoseModul1.PositionPlusPol)
            neuerKabelPunkt = New PointF(CSng(p_AnschlussDoseModul1.PositionPlusPol.X + Me.KabelAbstand_cm), p_AnschlussDoseModul1.PositionPlusPol.Y)
            neueKabelListe.Add(neuerKabelPunkt)
            neuerKabelPunkt = New PointF(CSng(p_AnschlussDoseModul1.PositionPlusPol.X + Me.KabelAbstand_cm), p_AnschlussDoseModul1.PositionPlusPol.Y - p_AnschlussDoseModul1.Size.Height - CSng(Me.KabelAbstand_cm))
            neueKabelListe.Add(neuerKabelPunkt)
            neuerKabelPunkt = New PointF(p_AnschlussDoseModul2.PositionMinusPol.X, p_AnschlussDoseModul1.PositionPlusPol.Y - p_AnschlussDoseModul1.Size.Height - CSng(Me.KabelAbstand_cm))
            neueKabelListe.Add(neuerKabelPunkt)
            neueKabelListe.Add(p_AnschlussDoseModul2.PositionMinusPol)
            form = enumFormDesKabels.BogenNachOben
        ElseIf p_AnschlussDoseModul1.Location.X > p_AnschlussDoseModul2.Location.X Then
            neueKabelListe.Add(p_AnschlussDoseModul1.PositionPlusPol)
            neuerKabelPunkt = New PointF(p_AnschlussDoseModul1.PositionPlusPol.X, CSng(p_AnschlussDoseModul1.PositionPlusPol.Y - Me.KabelAbstand_cm))
            neueKabelListe.Add(neuerKabelPunkt)
            neuerKabelPunkt = New PointF(CSng(p_AnschlussDoseModul1.PositionPlusPol.X - Me.KabelAbstand_cm * 3), CSng(p_AnschlussDoseModul1.PositionPlusPol.Y - Me.KabelAbstand_cm))
            neueKabelListe.Add(neuerKabelPunkt)
            neuerKabelPunkt = New PointF(CSng(p_AnschlussDoseModul1.PositionPlusPol.X - Me.KabelAbstand_cm * 3), CSng(p_AnschlussDoseModul2.PositionMinusPol.Y + Me.KabelAbstand_cm))
            neueKabelListe.Add(neuerKabelPunkt)
            neuerKabelPunkt = New PointF(p_AnschlussDoseModul2.PositionMinusPol.X, CSng(p_AnschlussDoseModul2.PositionMinusPol.Y + Me.KabelAbstand_cm))
            neueKabelListe.Add(neuerKabelPunkt)
            neueKabelListe.Add(p_AnschlussDoseModul2.PositionMinusPol)
            form = enumFormDesKabels.BogenNachUnten
        Else
            neueKabelListe.Add(p_AnschlussDoseModul1.PositionPlusPol)
            neuerKabelPunkt = New PointF(p_AnschlussDoseModul1.PositionPlusPol.X, CSng(p_AnschlussDoseModul1.PositionPlusPol.Y - Me.KabelAbstand_cm))
            neueKabelListe.Add(neuerKabelPunkt)
            neuerKabelPunkt = New PointF(CSng(p_AnschlussDoseModul1.PositionPlusPol.X - versatz), CSng(p_AnschlussDoseModul1.PositionPlusPol.Y - Me.KabelAbstand_cm))
            neueKabelListe.Add(neuerKabelPunkt)
            neuerKabelPunkt = New PointF(CSng(p_AnschlussDoseModul1.PositionPlusPol.X - versatz), p_AnschlussDoseModul2.PositionMinusPol.Y)
            neueKabelListe.Add(neuerKabelPunkt)
            neueKabelListe.Add(p_AnschlussDoseModul2.PositionMinusPol)
            form = enumFormDesKabels.BogenNachUnten
        End If

        ' Each overhang argument is half the module spacing plus its configured overhang, and the
        ' scale argument is this panel's scale divided by the parent roof's.
        neuesKabel = New Controls.Kabel(Me.getNextIDKabel(), neueKabelListe, Me, Me.m_moduleAbstand / 2.0F + Me.m_Anschlusskabelueberhang, Me.m_moduleAbstand / 2.0F + Me.m_AnschlusskabelueberhangEnde, m_ScaleFactor / parentRoof.ScaleFactor, p_AnlegeArtDesKabels, form)
        Me.listeKabel.Add(neuesKabel)
        ' The first box's plus pole and the second box's minus pole get this cable's name,
        ' overwriting any name they held before.
        p_AnschlussDoseModul1.KabelPlusPol = neuesKabel.Name
        p_AnschlussDoseModul2.KabelMinusPol = neuesKabel.Name
    End Sub

    ''' <summary>
    ''' Adds a closing stub to whichever pole of the box is still free, checking the minus pole
    ''' first. A free minus pole gets a start cable running 5 units toward smaller X, and a free
    ''' plus pole gets an end cable running 5 units toward larger X. A box with both poles occupied
    ''' gets nothing, and when both are free only the start cable is made.
    ''' </summary>
    <Obsolete("wird die Funktion noch verwendet?")>
    Public Sub AnfangsUndEndKabelErzeugen(ByVal p_AnschlussDose As AnschlussDosePVModul)
        Dim anfangsKabel As Controls.Kabel
        Dim anfangsKabelListe As List(Of PointF)
        Dim anfangsPunkt As PointF
        Dim endPunkt As PointF
        Dim endKabel As Controls.Kabel
        Dim endKabelListe As List(Of PointF)

        If Not p_AnschlussDose.MinusPolBelegt Then
            anfangsPunkt = New PointF(p_AnschlussDose.PositionMinusPol.X - 5, p_AnschlussDose.PositionMinusPol.Y)
            anfangsKabelListe = New List(Of PointF)
            anfangsKabelListe.Add(p_AnschlussDose.PositionMinusPol)
            anfangsKabelListe.Add(anfangsPunkt)
            ' The last two points form a 5-unit bar centred on the stub's end, 2.5 to each side,
            ' perpendicular to the stub.
            anfangsKabelListe.Add(New PointF(anfangsPunkt.X, CSng(anfangsPunkt.Y - 2.5)))
            anfangsKabelListe.Add(New PointF(anfangsPunkt.X, CSng(anfangsPunkt.Y + 2.5)))
            anfangsKabel = New Controls.Kabel(Me.getNextIDKabel(), anfangsKabelListe, Me, Me.m_moduleAbstand / 2.0F + Me.m_Anschlusskabelueberhang, Me.m_moduleAbstand / 2.0F + Me.m_AnschlusskabelueberhangEnde, m_ScaleFactor / parentRoof.ScaleFactor, enumAnlegeArtDesKabels.Automatisch, enumFormDesKabels.KabelAnfang)
            listeKabel.Add(anfangsKabel)
            p_AnschlussDose.KabelMinusPol = anfangsKabel.Name
        ElseIf Not p_AnschlussDose.PlusPolBelegt Then
            endPunkt = New PointF(p_AnschlussDose.PositionPlusPol.X + 5, p_AnschlussDose.PositionPlusPol.Y)
            endKabelListe = New List(Of PointF)
            endKabelListe.Add(p_AnschlussDose.PositionPlusPol)
            endKabelListe.Add(endPunkt)
            endKabelListe.Add(New PointF(endPunkt.X, CSng(endPunkt.Y - 2.5)))
            endKabelListe.Add(New PointF(endPunkt.X, CSng(endPunkt.Y + 2.5)))
            endKabel = New Controls.Kabel(Me.getNextIDKabel(), endKabelListe, Me, Me.m_moduleAbstand / 2.0F + Me.m_Anschlusskabelueberhang, Me.m_moduleAbstand / 2.0F + Me.m_AnschlusskabelueberhangEnde, m_ScaleFactor / parentRoof.ScaleFactor, enumAnlegeArtDesKabels.Automatisch, enumFormDesKabels.KabelEnde)
            listeKabel.Add(endKabel)
            p_AnschlussDose.KabelPlusPol = endKabel.Name
        End If
    End Sub

    ''' <summary>
    ''' Adds a start cable to the box's minus pole and ignores a Nothing box. Unlike the method
    ''' above, it neither checks MinusPolBelegt nor falls back to the plus pole, and it overwrites
    ''' any cable name already on the minus pole.
    ''' </summary>
    Public Sub AnfangsKabelErzeugen(ByVal p_AnschlussDose As AnschlussDosePVModul, ByVal p_ModuleHochkant As Boolean, ByVal p_AnlegeArtDesKabels As enumAnlegeArtDesKabels)
        Dim anfangsKabel As Controls.Kabel
        Dim kabelListe As List(Of PointF)
        Dim kabelPunkt As PointF

        If p_AnschlussDose Is Nothing Then
            Return
        End If

        kabelListe = New List(Of PointF)
        ' Portrait modules get a stub toward larger X with a vertical bar; otherwise the stub goes
        ' toward larger Y with a horizontal bar. Example: with KabelAbstand_cm 10 and a minus pole
        ' at (50, 80) in portrait, the points are (50,80), (60,80), (60,75), (60,85).
        If p_ModuleHochkant Then
            kabelPunkt = New PointF(CSng(p_AnschlussDose.PositionMinusPol.X + Me.KabelAbstand_cm), p_AnschlussDose.PositionMinusPol.Y)
            kabelListe.Add(p_AnschlussDose.PositionMinusPol)
            kabelListe.Add(kabelPunkt)
            kabelListe.Add(New PointF(kabelPunkt.X, kabelPunkt.Y - CSng(Me.KabelAbstand_cm / 2)))
            kabelListe.Add(New PointF(kabelPunkt.X, kabelPunkt.Y + CSng(Me.KabelAbstand_cm / 2)))
        Else
            kabelPunkt = New PointF(p_AnschlussDose.PositionMinusPol.X, CSng(p_AnschlussDose.PositionMinusPol.Y + Me.KabelAbstand_cm))
            kabelListe.Add(p_AnschlussDose.PositionMinusPol)
            kabelListe.Add(kabelPunkt)
            kabelListe.Add(New PointF(kabelPunkt.X - CSng(Me.KabelAbstand_cm / 2), kabelPunkt.Y))
            kabelListe.Add(New PointF(kabelPunkt.X + CSng(Me.KabelAbstand_cm / 2), kabelPunkt.Y))
        End If

        anfangsKabel = New Controls.Kabel(Me.getNextIDKabel(), kabelListe, Me, Me.m_moduleAbstand / 2.0F + Me.m_Anschlusskabelueberhang, Me.m_moduleAbstand / 2.0F + Me.m_AnschlusskabelueberhangEnde, m_ScaleFactor / parentRoof.ScaleFactor, p_AnlegeArtDesKabels, enumFormDesKabels.KabelAnfang)
        listeKabel.Add(anfangsKabel)
        p_AnschlussDose.KabelMinusPol = anfangsKabel.Name
    End Sub
End Class
