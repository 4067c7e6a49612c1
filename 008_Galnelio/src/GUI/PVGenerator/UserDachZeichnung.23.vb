Imports Galnelio.Controls
Imports PVscout.Gestellsystem

Namespace GUI.PVGenerator
    Partial Public Class UserDachZeichnung
        Inherits Galnelio.UserControl

#Region "HAKEN PRO QUADRATMETER"

        ''' <summary>
        ''' Checks hooks per square metre for an RALLATIX rack. It only ever sets ret to False, so the
        ''' caller must set it to True first. A passing check leaves ret and meldungen untouched.
        ''' DatenDachzeichnung.Gestell must be a BasisGestellRallaTix, or the DirectCast throws
        ''' InvalidCastException.
        ''' </summary>
        Private Sub HakenProQmPruefenRALLATIX(ByRef ret As Boolean, ByRef meldungen As List(Of StatusMonitor.Objekt))
            Dim sHaken As Integer
            Dim sFlaeche, Qm As Double
            Dim msg As StatusMonitor.Message
            Dim msgobj As StatusMonitor.Objekt
            Dim QmMessung As Double
            Dim MfStat As StatischesModulfeld

            ' Hooks are divided by the summed area of the static module fields, not by the whole
            ' roof.
            sFlaeche = 0
            For Each MfStat In StatikModulfelder
                sFlaeche += MfStat.GeneratorFlaeche_m2
            Next
            sHaken = 0
            ' Anzahl Rafterpoints
            For Each rp As Galnelio.Dachzeichnung.Controls.RafterPoint In DirectCast(Zeichnung.RoofElemente, Galnelio.Dachzeichnung.RoofElemente).RafterPoints
                ' Only rafter points that are valid fastening points count as hooks.
                If rp.BefestigungspunktGueltig Then
                    sHaken += 1
                End If
            Next
            ' Anzahl Haken durch Dachfläche
            Qm = sHaken / sFlaeche
            ' Qm is a Double quotient: for example, 24 hooks over 12.5 m² gives 1.92. With zero
            ' module area, 0 hooks gives NaN and any other count gives +Infinity. Both make the
            ' comparison below false, so no message is added.
            QmMessung = CDbl(DirectCast(DatenDachzeichnung.Gestell, PVscout.Gestellsystem.RALLATIX.BasisGestellRallaTix).getHakenProQm())
            ' Math.Round(Qm, 2) rounds halves to even. It only shapes the displayed value.
            msg = New StatusMonitor.Message("",
                String.Format("", QmMessung, Math.Round(Qm, 2)), "", True,
                CStr(Galnelio.Sprache.Sprache.getText(550)))
            msgobj = New StatusMonitor.Objekt(msg, StatusMonitor.Farbe.NOTOK, StatusMonitor.Show.NOTALWAYS)
            ' The comparison uses the unrounded Qm.
            If QmMessung > Qm Then
                meldungen.Add(msgobj)
                ret = False
            End If
        End Sub

        ''' <summary>
        ''' Same check for a Calnovia rack. DatenDachzeichnung.Gestell must be a
        ''' BasisGestellCalnovia.
        ''' </summary>
        Private Sub HakenProQmPruefenCalnovia(ByRef ret As Boolean, ByRef meldungen As List(Of StatusMonitor.Objekt))
            Dim sHaken As Integer
            Dim sFlaeche, Qm As Double
            Dim msg As StatusMonitor.Message
            Dim msgobj As StatusMonitor.Objekt
            Dim QmMessung As Double
            Dim MfStat As StatischesModulfeld

            sFlaeche = 0
            For Each MfStat In StatikModulfelder
                sFlaeche += MfStat.GeneratorFlaeche_m2
            Next
            sHaken = 0
            ' Anzahl Rafterpoints
            For Each rp As Galnelio.Dachzeichnung.Controls.RafterPoint In DirectCast(Zeichnung.RoofElemente, Galnelio.Dachzeichnung.RoofElemente).RafterPoints
                If rp.BefestigungspunktGueltig Then
                    sHaken += 1
                End If
            Next
            ' Anzahl Haken durch Dachfläche
            Qm = sHaken / sFlaeche
            ' The rack's Dachneigung_Grad is synced to the drawing's pitch before getHakenProQm is
            ' read. Reordering these steps would read the limit with the rack's old pitch. It is
            ' written only when the values differ.
            If DirectCast(DatenDachzeichnung.Gestell, PVscout.Gestellsystem.Calnovia.BasisGestellCalnovia).Dachneigung_Grad <> CDec(Zeichnung.Dachneigung) Then
                DirectCast(DatenDachzeichnung.Gestell, PVscout.Gestellsystem.Calnovia.BasisGestellCalnovia).Dachneigung_Grad = CDec(Zeichnung.Dachneigung)
            End If
            QmMessung = CDbl(DirectCast(DatenDachzeichnung.Gestell, PVscout.Gestellsystem.Calnovia.BasisGestellCalnovia).getHakenProQm())
            msg = New StatusMonitor.Message("",
                String.Format("", QmMessung, Math.Round(Qm, 2)), "", True,
                CStr(Galnelio.Sprache.Sprache.getText(550)))
            msgobj = New StatusMonitor.Objekt(msg, StatusMonitor.Farbe.NOTOK, StatusMonitor.Show.NOTALWAYS)
            If QmMessung > Qm Then
                meldungen.Add(msgobj)
                ret = False
            End If
        End Sub

        ''' <summary>
        ''' Same check for an LANNELIA rack. DatenDachzeichnung.Gestell must be a BasisGestellLANNELIA.
        ''' </summary>
        Private Sub HakenProQmPruefenLANNELIA(ByRef ret As Boolean, ByRef meldungen As List(Of StatusMonitor.Objekt))
            Dim sHaken As Integer
            Dim sFlaeche, Qm As Double
            Dim msg As StatusMonitor.Message
            Dim msgobj As StatusMonitor.Objekt
            Dim QmMessung As Double
            Dim MfStat As StatischesModulfeld

            sFlaeche = 0
            For Each MfStat In StatikModulfelder
                sFlaeche += MfStat.GeneratorFlaeche_m2
            Next
            sHaken = 0
            ' Anzahl Rafterpoints
            For Each rp As Galnelio.Dachzeichnung.Controls.RafterPoint In DirectCast(Zeichnung.RoofElemente, Galnelio.Dachzeichnung.RoofElemente).RafterPoints
                If rp.BefestigungspunktGueltig Then
                    sHaken += 1
                End If
            Next
            ' Anzahl Haken durch Dachfläche
            Qm = sHaken / sFlaeche
            QmMessung = CDbl(DirectCast(DatenDachzeichnung.Gestell, PVscout.Gestellsystem.LANNELIA.BasisGestellLANNELIA).getHakenProQm())
            msg = New StatusMonitor.Message("",
                String.Format("", QmMessung, Math.Round(Qm, 2)), "", True,
                CStr(Galnelio.Sprache.Sprache.getText(550)))
            msgobj = New StatusMonitor.Objekt(msg, StatusMonitor.Farbe.NOTOK, StatusMonitor.Show.NOTALWAYS)
            If QmMessung > Qm Then
                meldungen.Add(msgobj)
                ret = False
            End If
        End Sub

        ''' <summary>
        ''' Same check for a Lanvotra rack. DatenDachzeichnung.Gestell must be a BasisGestellLanvotra.
        ''' </summary>
        Private Sub HakenProQmPruefenLanvotra(ByRef ret As Boolean, ByRef meldungen As List(Of StatusMonitor.Objekt))
            Dim sHaken As Integer
            Dim sFlaeche, Qm As Double
            Dim msg As StatusMonitor.Message
            Dim msgobj As StatusMonitor.Objekt
            Dim QmMessung As Double
            Dim MfStat As StatischesModulfeld

            sFlaeche = 0
            For Each MfStat In StatikModulfelder
                sFlaeche += MfStat.GeneratorFlaeche_m2
            Next
            sHaken = 0
            ' Anzahl Rafterpoints
            For Each rp As Galnelio.Dachzeichnung.Controls.RafterPoint In DirectCast(Zeichnung.RoofElemente, Galnelio.Dachzeichnung.RoofElemente).RafterPoints
                If rp.BefestigungspunktGueltig Then
                    sHaken += 1
                End If
            Next
            ' Anzahl Haken durch Dachfläche
            Qm = sHaken / sFlaeche
            QmMessung = CDbl(DirectCast(DatenDachzeichnung.Gestell, PVscout.Gestellsystem.Lanvotra.BasisGestellLanvotra).getHakenProQm())
            msg = New StatusMonitor.Message("",
                String.Format("", QmMessung, Math.Round(Qm, 2)), "", True,
                CStr(Galnelio.Sprache.Sprache.getText(550)))
            msgobj = New StatusMonitor.Objekt(msg, StatusMonitor.Farbe.NOTOK, StatusMonitor.Show.NOTALWAYS)
            If QmMessung > Qm Then
                meldungen.Add(msgobj)
                ret = False
            End If
        End Sub

        ''' <summary>
        ''' Same check for a IXRATEC rack. DatenDachzeichnung.Gestell must be a BasisGestellIXRATEC, and
        ''' Zeichnung.Daten must be a DatenDachzeichnung.
        ''' </summary>
        Private Sub HakenProQmPruefenIxratec(ByRef ret As Boolean, ByRef meldungen As List(Of StatusMonitor.Objekt))
            Dim sHaken As Integer
            Dim dach As PVscout.Dachzeichnung.DatenDachzeichnung
            Dim sFlaeche, Qm As Double
            Dim msg As StatusMonitor.Message
            Dim msgobj As StatusMonitor.Objekt
            Dim QmMessung As Double
            Dim MfStat As StatischesModulfeld

            sFlaeche = 0
            For Each MfStat In StatikModulfelder
                sFlaeche += MfStat.GeneratorFlaeche_m2
            Next
            sHaken = 0
            ' Anzahl Rafterpoints
            For Each rp As Galnelio.Dachzeichnung.Controls.RafterPoint In DirectCast(Zeichnung.RoofElemente, Galnelio.Dachzeichnung.RoofElemente).RafterPoints
                If rp.BefestigungspunktGueltig Then
                    sHaken += 1
                End If
            Next
            dach = DirectCast(Zeichnung.DatenZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung)
            ' Anzahl Haken durch Dachfläche
            Qm = sHaken / sFlaeche
            ' The IXRATEC limit is looked up per material of the roof (its fasteners' tables are
            ' kept per Materialart), so it is taken from the drawing's Materialart.
            QmMessung = CDbl(DirectCast(DatenDachzeichnung.Gestell, PVscout.Gestellsystem.IXRATEC.BasisGestellIXRATEC).getHakenProQm(dach.Materialart))
            msg = New StatusMonitor.Message("",
                String.Format("", QmMessung, Math.Round(Qm, 2)), "", True,
                CStr(Galnelio.Sprache.Sprache.getText(550)))
            msgobj = New StatusMonitor.Objekt(msg, StatusMonitor.Farbe.NOTOK, StatusMonitor.Show.NOTALWAYS)
            If QmMessung > Qm Then
                meldungen.Add(msgobj)
                ret = False
            End If
        End Sub

#End Region

    End Class
End Namespace
