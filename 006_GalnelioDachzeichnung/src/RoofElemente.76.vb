' Swaps the electrical assignment (string, inverter, MPPT and horizontal position) of two PV
' modules on the roof panel, and derives module corner points in metres relative to the roof's
' lower-left point. The ID overload of TauscheModule finds the module and a partner, then passes
' them to the pair overload once, or twice when the partner belongs to a generator unit with
' grouped modules, pairing right with right and left with left. The pair overload reads all values
' of both modules before writing any, raises the save event on request and redraws both affected
' string circuits. getLinkeUntereEckeBezogenAufUntenLinks_m builds on the four corners from
' getEckpunkte.
Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Galnelio.Sprache.IControlMultiLanguage

#Region " Member, Properties,... "

#Region " Events "

#End Region

#End Region

#Region " Methoden "

#Region " Text "

    ''' <summary>
    ''' Tauscht das angegebene Modul mit einer bestimmten ID aus
    ''' </summary>
    ''' <param name="p_ModulID">ID des Moduls, dass getauscht werden soll</param>
    ''' <param name="p_StrangVerschaltungVorModultauschSpeichernAusloesen">True, wenn das Event erzeugt werden soll. Dann muss aber der Aufrufer noch das Event StrangVerschaltungNachModulTauschSpeichern erzeugen
    ''' False, Aufrufer muss beide Events erzeugen</param>
    Public Sub TauscheModule(ByVal p_ModulID As Integer, Optional ByVal p_StrangVerschaltungVorModultauschSpeichernAusloesen As Boolean = True)
        Dim TauschModul As Controls.PVModul = Nothing
        Dim gesuchtesModul As Controls.PVModul = Nothing
        Dim HilfsModul As New Controls.PVModul()

        'Suche das Modul mit der passenden ID
        For Each modul As Controls.PVModul In Me.ListePVModule
            ' Linear search; with duplicate IDs only the first match is used.
            If modul.ID = p_ModulID Then
                gesuchtesModul = modul
                Exit For
            End If
        Next

        ' An unknown ID ends the call with no swap, no event and no redraw.
        If gesuchtesModul Is Nothing Then
            Exit Sub
        End If

        'Suche das Modul, mit dem getauscht werden soll
        For Each modul As Controls.PVModul In Me.ListePVModule
            ' The searched module itself is never its own partner.
            If modul.ID = p_ModulID Then
                Continue For
            End If

            ' When both modules sit in a generator unit with a module list, the partner must be
            ' visible and in a unit at another position, so modules of the same unit are not
            ' swapped with each other; otherwise the first visible other module is taken.
            If modul.GeneratorEinheit IsNot Nothing AndAlso DirectCast(modul.GeneratorEinheit, Controls.IGeneratorEinheit).PV_Module IsNot Nothing AndAlso gesuchtesModul.GeneratorEinheit IsNot Nothing AndAlso DirectCast(gesuchtesModul.GeneratorEinheit, Controls.IGeneratorEinheit).PV_Module IsNot Nothing Then
                If Not modul.Visible Then
                    Continue For
                End If

                ' Units count as the same when both PositionX and PositionY match.
                If modul.GeneratorEinheit.PositionX <> gesuchtesModul.GeneratorEinheit.PositionX OrElse modul.GeneratorEinheit.PositionY <> gesuchtesModul.GeneratorEinheit.PositionY Then
                    TauschModul = modul
                    Exit For
                End If
            ElseIf modul.Visible Then
                TauschModul = modul
                Exit For
            End If
        Next

        ' No visible partner found means nothing is swapped.
        If TauschModul Is Nothing Then
            Exit Sub
        End If

        ' A partner without a unit or without grouped elements gets a single swap; note the
        ' partner is passed as the starting module and the searched one as the target.
        If TauschModul.GeneratorEinheit Is Nothing OrElse DirectCast(TauschModul.GeneratorEinheit, Controls.IGeneratorEinheit).ZusammengehoerigeElemente Is Nothing Then
            TauscheModule(TauschModul, gesuchtesModul, p_StrangVerschaltungVorModultauschSpeichernAusloesen)
            Exit Sub
        End If

        ' From here on both units must hold at least two modules, or the whole call does nothing.
        If DirectCast(TauschModul.GeneratorEinheit, Controls.IGeneratorEinheit).PV_Module Is Nothing Then
            Exit Sub
        End If

        If DirectCast(TauschModul.GeneratorEinheit, Controls.IGeneratorEinheit).PV_Module.Count <= 1 Then
            Exit Sub
        End If

        If DirectCast(gesuchtesModul.GeneratorEinheit, Controls.IGeneratorEinheit).PV_Module.Count <= 1 Then
            Exit Sub
        End If

        Dim TauschModulRechts As Controls.PVModul = Nothing
        Dim TauschModulLinks As Controls.PVModul = Nothing
        Dim gesuchtesModulRechts As Controls.PVModul = Nothing
        Dim gesuchtesModulLinks As Controls.PVModul = Nothing

        ' Only the first two modules of each unit are ordered, by Left; equal Left values make
        ' index 0 the left one. Example: Left 100 and 250 gives index 0 left, index 1 right.
        If DirectCast(TauschModul.GeneratorEinheit, Controls.IGeneratorEinheit).PV_Module(0).Left <= DirectCast(TauschModul.GeneratorEinheit, Controls.IGeneratorEinheit).PV_Module(1).Left Then
            TauschModulRechts = DirectCast(TauschModul.GeneratorEinheit, Controls.IGeneratorEinheit).PV_Module(1)
            TauschModulLinks = DirectCast(TauschModul.GeneratorEinheit, Controls.IGeneratorEinheit).PV_Module(0)
        Else
            TauschModulRechts = DirectCast(TauschModul.GeneratorEinheit, Controls.IGeneratorEinheit).PV_Module(0)
            TauschModulLinks = DirectCast(TauschModul.GeneratorEinheit, Controls.IGeneratorEinheit).PV_Module(1)
        End If

        If DirectCast(gesuchtesModul.GeneratorEinheit, Controls.IGeneratorEinheit).PV_Module(0).Left <= DirectCast(gesuchtesModul.GeneratorEinheit, Controls.IGeneratorEinheit).PV_Module(1).Left Then
            gesuchtesModulRechts = DirectCast(gesuchtesModul.GeneratorEinheit, Controls.IGeneratorEinheit).PV_Module(1)
            gesuchtesModulLinks = DirectCast(gesuchtesModul.GeneratorEinheit, Controls.IGeneratorEinheit).PV_Module(0)
        Else
            gesuchtesModulRechts = DirectCast(gesuchtesModul.GeneratorEinheit, Controls.IGeneratorEinheit).PV_Module(0)
            gesuchtesModulLinks = DirectCast(gesuchtesModul.GeneratorEinheit, Controls.IGeneratorEinheit).PV_Module(1)
        End If

        ' Each of the two calls raises its own save event when the flag is set and redraws its
        ' circuits.
        TauscheModule(TauschModulRechts, gesuchtesModulRechts, p_StrangVerschaltungVorModultauschSpeichernAusloesen)
        TauscheModule(TauschModulLinks, gesuchtesModulLinks, p_StrangVerschaltungVorModultauschSpeichernAusloesen)
    End Sub

    ''' <summary>
    ''' Tauscht das angegebene Modul mit einem bestimmten ID
    ''' </summary>
    ''' <param name="p_AusgangsModul">Modul, dass getauscht werden soll</param>
    ''' <param name="p_ZielModul">Modul, dass mit dem AusgangsModule getauscht wird</param>
    ''' <param name="p_StrangVerschaltungVorModultauschSpeichernAusloesen">True, wenn das Event erzeugt werden soll. Dann muss aber der Aufrufer noch das Event StrangVerschaltungNachModulTauschSpeichern erzeugen
    ''' False, Aufrufer muss beide Events erzeugen</param>
    Public Sub TauscheModule(ByVal p_AusgangsModul As Controls.PVModul, ByVal p_ZielModul As Controls.PVModul, Optional ByVal p_StrangVerschaltungVorModultauschSpeichernAusloesen As Boolean = True)
        ' A missing module on either side leaves everything unchanged.
        If p_AusgangsModul Is Nothing Then
            Exit Sub
        End If

        If p_ZielModul Is Nothing Then
            Exit Sub
        End If

        ' All values of both modules are captured first because setModulAllenWertenZu overwrites
        ' them; without these copies the second assignment would read values already replaced.
        ' Only the X part of PositionInMM is exchanged. Example: module 1 on MPPT 1, string 2 and
        ' module 2 on MPPT 3, string 1 end up on MPPT 3, string 1 and MPPT 1, string 2.
        Dim MPPTOfModul1 As Integer = p_AusgangsModul.MPPTNummer
        Dim MPPTOfModul2 As Integer = p_ZielModul.MPPTNummer
        Dim PositionModulOutStrangMod1 As Integer = p_AusgangsModul.NummerStrang
        Dim PositionModulOutStrangMod2 As Integer = p_ZielModul.NummerStrang
        Dim PositionModulOutOfWRMod1 As Integer = p_AusgangsModul.NummerString
        Dim PositionModulOutOfWRMod2 As Integer = p_ZielModul.NummerString
        Dim PositionModulIn_Mod1 As Integer = p_AusgangsModul.PositionInStrang
        Dim PositionModulIn_Mod2 As Integer = p_ZielModul.PositionInStrang
        Dim ObjWRModul1 As Galnelio.[Interface].Strangverschaltung.IWechselrichter = p_AusgangsModul.Wechselrichter
        Dim ObjWRModul2 As Galnelio.[Interface].Strangverschaltung.IWechselrichter = p_ZielModul.Wechselrichter
        Dim PositionOfModul1 As Integer = p_AusgangsModul.PositionInMM.X
        Dim PositionOfModul2 As Integer = p_ZielModul.PositionInMM.X
        Dim DachseiteMod1 As Galnelio.Typ.Richtung = p_AusgangsModul.Orientierung
        Dim DachseiteMod2 As Galnelio.Typ.Richtung = p_ZielModul.Orientierung
        Dim FormDesKabelsMod1 As enumFormDesKabels = Me.pruefeObAnAnschlussdoseAnfangsOderEndStueckMontiertIst(p_AusgangsModul)
        Dim FormDesKabelsMod2 As enumFormDesKabels = Me.pruefeObAnAnschlussdoseAnfangsOderEndStueckMontiertIst(p_ZielModul)

        ' The modules are matched by ID in ListePVModule, so the instances held by the panel
        ' receive the new values.
        For Each ModulElement As Controls.PVModul In Me.ListePVModule
            If ModulElement.ID = p_ZielModul.ID Then
                ModulElement.setModulAllenWertenZu(PositionModulIn_Mod1, PositionModulOutStrangMod1, ObjWRModul1, PositionModulOutOfWRMod1, MPPTOfModul1, PositionOfModul1, DachseiteMod1, True)
                ' The selection mark is cleared on both swapped modules.
                ModulElement.Markiert = False
            End If

            If ModulElement.ID = p_AusgangsModul.ID Then
                ModulElement.setModulAllenWertenZu(PositionModulIn_Mod2, PositionModulOutStrangMod2, ObjWRModul2, PositionModulOutOfWRMod2, MPPTOfModul2, PositionOfModul2, DachseiteMod2, True)
                ModulElement.Markiert = False
            End If
        Next

        'Steuerdatenausgabe
        If p_StrangVerschaltungVorModultauschSpeichernAusloesen Then
            ' The event carries the work step ModuleTauschen and both IDs; per the parameter rule
            ' the caller must still raise the matching after-swap event.
            RaiseEvent StrangVerschaltungVorModultauschSpeichern(Me, enumArbeitsSchrittStrangverschaltung.ModuleTauschen, p_AusgangsModul.ID, p_ZielModul.ID)
        End If

        ' The pre-swap MPPT and string numbers of both modules are used; since the modules
        ' exchanged them, these two pairs cover every circuit the swap touched. Refresh then
        ' repaints the panel.
        Me.zeichneStrangverschaltungNeu(CStr(MPPTOfModul1), CStr(PositionModulOutOfWRMod1))
        Me.zeichneStrangverschaltungNeu(CStr(MPPTOfModul2), CStr(PositionModulOutOfWRMod2))
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Prüft, ob an den Modulanschlussdosen oder den Kabelenden Kabelanfänge oder Kabelenden montiert sind
    ''' </summary>
    ''' <param name="p_Modul">Modul, das geprüft werden soll</param>
    ''' <returns>Art des Kabelelements, das an der Anschlussdose montiert ist</returns>
    Public Function pruefeObAnAnschlussdoseAnfangsOderEndStueckMontiertIst(ByVal p_Modul As Controls.PVModul) As enumFormDesKabels
        ' No module or no junction box found by the module's Name both yield keine.
        If p_Modul Is Nothing Then
            Return enumFormDesKabels.keine
        End If

        'Anschlussdose herausfinden
        Dim Anschlussdose As Controls.AnschlussDosePVModul = Me.getAnschlussDoseFuerModul(p_Modul.Name)

        Dim Kabel As Controls.Kabel = Nothing

        If Anschlussdose Is Nothing Then
            Return enumFormDesKabels.keine
        End If

        ' The early exit only applies when neither plus nor minus is occupied.
        If Not Anschlussdose.istPlusBelegt Then
            If Not Anschlussdose.istMinusBelegt Then
                Return enumFormDesKabels.keine
            End If
        End If

        ' Plus is checked before minus, so a cable start or end on plus wins even if minus also
        ' carries one; other cable forms fall through.
        Kabel = Me.getKabelVonKabelelement(Anschlussdose.KabelelementPlus)
        If Kabel IsNot Nothing Then
            If Kabel.FormDesKabels = enumFormDesKabels.KabelAnfang OrElse Kabel.FormDesKabels = enumFormDesKabels.KabelEnde Then
                Return Kabel.FormDesKabels
            End If
        End If

        Kabel = Me.getKabelVonKabelelement(Anschlussdose.KabelelementMinus)
        If Kabel IsNot Nothing Then
            If Kabel.FormDesKabels = enumFormDesKabels.KabelAnfang OrElse Kabel.FormDesKabels = enumFormDesKabels.KabelEnde Then
                Return Kabel.FormDesKabels
            End If
        End If

        ' Reached when neither side carries a cable start or end.
        Return enumFormDesKabels.keine
    End Function

    ''' <summary>
    ''' Diese Methode ermittelt alle Eckpunkte des angegebenen Moduls
    ''' </summary>
    ''' <param name="p_Modul">Modul, dessen Eckpunkte ermittelt werden sollen</param>
    ''' <returns>Liste, die alle Eckpunkte enthält</returns>
    Public Function getEckpunkte(ByVal p_Modul As Controls.PVModul) As List(Of PointF)
        ' The roof's lower-left point comes in metres and is scaled to millimetres so it matches
        ' the module's millimetre position.
        Dim PositionUntenLinks As PointF = Me.getPunktDesDachesUntenLinks_m()

        Dim Dachposition_X As Single = CSng(PositionUntenLinks.X * 1000)

        ' Module Y grows downward from the top, so it is subtracted from this height to get Y
        ' measured upward from the roof bottom.
        Dim Hoehe As Single = CSng(PositionUntenLinks.Y * 1000)
        Dim Eckpunkte As New List(Of PointF)

        'Ermittlung des Eckpunktes oben links
        Eckpunkte.Add(New PointF(CSng((p_Modul.PositionInMM.X - Dachposition_X) / 1000), CSng((Hoehe - p_Modul.PositionInMM.Y) / 1000)))

        'Eckpunkt oben rechts
        Eckpunkte.Add(New PointF(CSng(((p_Modul.PositionInMM.X + p_Modul.sizeInMM.Width) - Dachposition_X) / 1000), CSng((Hoehe - p_Modul.PositionInMM.Y) / 1000)))

        'Eckpunkt unten rechts
        Eckpunkte.Add(New PointF(CSng(((p_Modul.PositionInMM.X + p_Modul.sizeInMM.Width) - Dachposition_X) / 1000), CSng((Hoehe - (p_Modul.PositionInMM.Y + p_Modul.sizeInMM.Height)) / 1000)))

        'Eckpunkt unten links
        Eckpunkte.Add(New PointF(CSng((p_Modul.PositionInMM.X - Dachposition_X) / 1000), CSng((Hoehe - (p_Modul.PositionInMM.Y + p_Modul.sizeInMM.Height)) / 1000)))

        ' The corners run top-left, top-right, bottom-right, bottom-left in metres. Example: roof
        ' point (2, 5) m and a module at (2500, 1000) mm of size 1000 x 1700 give top-left (0.5,
        ' 4.0) and bottom-right (1.5, 2.3).
        Return Eckpunkte
    End Function

    ''' <summary>
    ''' Diese Methode ermittelt die linke untere Ecke des angegebenen Moduls
    ''' </summary>
    ''' <param name="p_Modul">Modul, dessen linke untere Ecke ermittelt werden soll</param>
    ''' <returns>Koordinaten der linken unteren Ecke des angegebenen Moduls</returns>
    Public Function getLinkeUntereEckeBezogenAufUntenLinks_m(ByVal p_Modul As Controls.PVModul) As PointF
        Dim Eckpunkte As List(Of PointF) = Me.getEckpunkte(p_Modul)

        ' Starting at Single.MaxValue lets the first corner replace both parts; an empty list
        ' would return this pair unchanged.
        Dim punkt As New PointF(Single.MaxValue, Single.MaxValue)

        If Eckpunkte IsNot Nothing Then
            If Eckpunkte.Count > 0 Then
                ' X and Y minima are taken separately, so the result is the lower-left corner even
                ' if the corner order changes; with the example above it is (0.5, 2.3).
                For Each punkt2 As PointF In Eckpunkte
                    If punkt.X > punkt2.X Then
                        punkt.X = punkt2.X
                    End If

                    If punkt.Y > punkt2.Y Then
                        punkt.Y = punkt2.Y
                    End If
                Next
            End If
        End If

        Return punkt
    End Function

#End Region

#End Region

End Class
