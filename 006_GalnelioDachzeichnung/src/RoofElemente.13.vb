' Loads a saved roof drawing's PV modules and module fields into the panel and redraws the panel.
' LesePVModuleEin turns each stored module's position in metres from the roof origin into
' millimetres and a pixel location, then builds a module control and registers it through
' AddModul. When string wiring is active, it also groups wired modules by inverter and string.
' LesePVModulFelderEin turns stored fields into millimetre rectangles on the same origin.
' Origin_cm, ScaleFactor and the temporary offsets are shared by both readers and should already
' be set before they run.
Option Explicit On
Option Infer Off

Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Sprache

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage

#Region " declarations "




#End Region


#Region "Update"

    ''' <summary>
    ''' Stretches the roof, module and shading layers over the whole panel, then asks the parent to
    ''' refresh its status, redraws the modules and redraws the drawing, in that order.
    ''' </summary>
    Public Sub UpdateRoof()

        If Not m_UpdateVerbotSema Then  ' wird update bereits von einem anderen ausgeführt?

            ' No update runs while the roof is being initialised, because the layers and modules
            ' may not be complete yet.
            If m_DachInitialisierenSema = True Then Exit Sub

            ' Without a parent roof, or with a disposed one, there is no status or module size to
            ' work from.
            If parentRoof Is Nothing Then Exit Sub

            If parentRoof.IsDisposed Then Exit Sub

            Ebene_Dach.Location = New Point(0, 0)
            Ebene_Dach.Width = Me.Width
            Ebene_Dach.Height = Me.Height

            Ebene_Module.Location = New Point(0, 0)
            Ebene_Module.Width = Me.Width
            Ebene_Module.Height = Me.Height

            Ebene_Verschattung.Location = New Point(0, 0)
            Ebene_Verschattung.Width = Me.Width
            Ebene_Verschattung.Height = Me.Height

            Try
                parentRoof.UpdateStatus()
                ' Passes the full client area with a zero offset, so every module on the panel is
                ' covered.
                UpdateModule(Me.ClientRectangle, Point.Empty)
                UpdateZeichnung()
            Catch ex As Exception

            End Try
        End If
    End Sub


#End Region

#Region "PV-Module einlesen"
    ''' <summary>
    ''' Einlesen der eventuell im Speichersystem vorhandenen PV-Module
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LesePVModuleEin(ByVal p_DatenDachzeichnung As Dachzeichnung.Data.Dachzeichnung)

        Dim pvModule As Controls.PVModul
        Dim x_cm As Single
        Dim y_cm As Single
        Dim s As String


        ' With no stored modules, the method returns before the lists are replaced, so any
        ' existing ListePVModule stays as it was.
        If p_DatenDachzeichnung.ListePVModule Is Nothing OrElse p_DatenDachzeichnung.ListePVModule.Count <= 0 Then Exit Sub

        ' A new string dictionary and module list are created on every call, so earlier contents
        ' are no longer referenced by these fields.
        sortDicVerteilungStrangverschaltung = New SortedDictionary(Of String, List(Of Controls.PVModul))

        ListePVModule = New List(Of Controls.PVModul)

        ' Holds the list for a string that is met for the first time in the loop below.
        Dim neueListeThread As List(Of Controls.PVModul) = Nothing

        ' aus dem Speichersystem gelesene Liste auswerten


        For Each pvModulticket As Data.PVModul In p_DatenDachzeichnung.ListePVModule

            ' ModulSizeEffektiv_mm is in mm (it is also stored as sizeInMM). Dividing by 10 and
            ' multiplying by Zoomfaktor gives the pixel size, e.g. 1650 mm at zoom 0.5 → 82 px.
            pvModule = New Controls.PVModul(Me, _
                                            New Size(CInt(parentRoof.ModulSizeEffektiv_mm(pvModulticket.IstHochkant).Width / 10 * ScaleFactor), _
                                                     CInt(parentRoof.ModulSizeEffektiv_mm(pvModulticket.IstHochkant).Height / 10 * ScaleFactor)), _
                                            New Controls.PVModul.delegateAddModulNachReferenzModul(AddressOf AddModulNachReferenzModul), _
                                            pvModulticket.IstHochkant, -1, -1, -1, Nothing, -1, m_ModulHoeheZ_m, 0, 0)

            ' The final False is passed through unchanged, as in the setStrangverschaltung call
            ' below.
            pvModule.SetModulDaten(pvModulticket.Hersteller, pvModulticket.Modulname, pvModulticket.Leistung_Wp, pvModulticket.Laenge_mm, _
                                   pvModulticket.Breite_mm, pvModulticket.Dicke_mm, pvModulticket.Modulbezeichnung, False)

            pvModule.ReflectionOn = pvModulticket.IsColumnmount
            pvModule.IntZusatzdaemmung = pvModulticket.Zusatzdaemmung
            pvModule.ModulAussparungOben_cm = pvModulticket.ModulAussparungOben_cm

            '------------------------------------------------------------------------------------------------------
            x_cm = (Origin_cm.X + pvModulticket.Position_m.X * 100) * 10   ' mm
            ' Converts metres from the origin into millimetres, with screen y growing downward.
            ' Stored Y is the bottom edge, so subtracting the module height gives the top edge.
            ' Example: Origin_cm (50, 800), Position_m (2, 1), height 1650 gives x = 2500 mm and y
            ' = 7000 − 1650 = 5350 mm. At zoom 0.5 the pixel x is then 125 plus the offsets.
            y_cm = (Origin_cm.Y - pvModulticket.Position_m.Y * 100) * 10 - parentRoof.ModulSizeEffektiv_mm(pvModulticket.IstHochkant).Height   ' mm

            '--------------------------------------------------------------------------------------------------------

            pvModule.Location = New Point(CInt(x_cm / 10 * ScaleFactor + m_OffsetXTemp_cm + OffsetPixel / 2), CInt(y_cm / 10 * ScaleFactor + m_OffsetYTemp_cm + OffsetPixel / 2))

            ' Uses the same effective size that gave the control's pixel size, so the millimetre
            ' and pixel sizes agree.
            pvModule.sizeInMM = parentRoof.ModulSizeEffektiv_mm(pvModulticket.IstHochkant)

            pvModule.ModulAussparungLinksRechts_cm = pvModulticket.ModulAussparungLinksRechts_cm

            ' the module's string as its data hold it (the sorting by string below reads it; the drawing
            ' showed a wired roof unwired)
            pvModule.setStrangverschaltung(pvModulticket.StrangColor, pvModulticket.StrangNummerFortlaufend, pvModulticket.Wechselrichter, pvModulticket.StrangNummerWR, pvModulticket.WRNummer, pvModulticket.StrangVerschaltungFortlaufendeModulnummer, pvModulticket.StrangVerschaltungAuslegungsRichtung, False)

            ' Keeps the unscaled millimetre top-left corner, so the position does not depend on
            ' the zoom.
            pvModule.Position_mm = New Point(CInt(x_cm), CInt(y_cm))

            ' Modul zur Liste der Module hinzufügen
            If AddModul(pvModule, True) = False Then Exit Sub

            ' In wiring mode, the inverter, string, module and reference selections are cleared
            ' after each module is added.
            If StrangverschaltungAktiv = True Then
                AusgewaehlterWechselrichter = Nothing
                AusgewaehlterStrang = Nothing
                AusgewaehltesModul = Nothing
                ReferenzModul = Nothing
            End If

            ' Modulbild
            If pvModulticket.IstHochkant Then
                ' A portrait module reuses the cached portrait image when one exists. Otherwise
                ' updateImage chooses from the four images, taking column mounting into account.
                If m_ModulbildHochkant IsNot Nothing Then
                    pvModule.Modulbild = m_ModulbildHochkant
                Else
                    pvModule.updateImage(False, _
                                          m_ModulbildHochkantSelektiert, m_ModulbildHochkant, m_ModulbildQuerkantSelektiert, m_ModulbildQuerkant, pvModulticket.IsColumnmount)
                End If
            Else
                ' Landscape modules follow the same rule with the landscape image.
                If m_ModulbildQuerkant IsNot Nothing Then
                    pvModule.Modulbild = m_ModulbildQuerkant
                Else
                    pvModule.updateImage(False, _
                                          m_ModulbildHochkantSelektiert, m_ModulbildHochkant, m_ModulbildQuerkantSelektiert, m_ModulbildQuerkant, pvModulticket.IsColumnmount)
                End If
            End If

            ' Any cards still attached to the module are removed.
            If pvModule.HasCards Then
                pvModule.removeCards()
            End If

            ' Sortierfunktion nach Strang der angemeldeten MOduel starten.
            If StrangverschaltungAktiv = True AndAlso pvModule.IstVerschaltet Then

                ' Modules with the same inverter and string numbers share one key. Because the
                ' dictionary is sorted, the strings are kept in key order.
                s = getKeyForSortDicVerteilungStrangverschaltung(pvModule.InvNr, pvModule.StringNr)

                ' The first module of a string starts its list, and later modules are appended in
                ' reading order.
                If Not sortDicVerteilungStrangverschaltung.ContainsKey(s) Then
                    ' Strang nicht vorhanden also neuen Stang aufziehen

                    neueListeThread = New List(Of Controls.PVModul)

                    neueListeThread.Add(pvModule)

                    sortDicVerteilungStrangverschaltung.Add(s, neueListeThread)
                Else
                    sortDicVerteilungStrangverschaltung.Item(s).Add(pvModule)
                End If
            End If

            ' After the loop this holds the designation of the last module read.
            AktuelleModulbezeichnung = pvModulticket.Modulbezeichnung

            ' PV-Modul-ID merken
            pvModule.PVModulID = pvModulticket.PVModulID

            ' Version
            pvModule.Version = pvModulticket.Version

            ' Stores the runtime type of the stored data object, not the type of the control.
            pvModule.setModulTyp = pvModulticket.GetType()

        Next

    End Sub

#End Region


#Region "PV-Modulfelder einlesen"
    ''' <summary>
    ''' Einlesen der eventuell im Speichersystem vorhandenen Modulfelder
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LesePVModulFelderEin(ByVal p_DatenDachzeichnung As Dachzeichnung.Data.Dachzeichnung)

        Dim feldDaten As Data.Modulfield
        Dim I As Integer

        If p_DatenDachzeichnung.ListeModulfelder IsNot Nothing AndAlso p_DatenDachzeichnung.ListeModulfelder.Count > 0 Then

            ' The loop reads an array copy of the stored list.
            Dim ListeModulfelder() As Data.Modulfield = p_DatenDachzeichnung.ListeModulfelder.ToArray

            ' aus dem Speichersystem gelesene Liste auswerten    
            For I = 0 To ListeModulfelder.Length - 1

                ' Each field is always written to the entry that was just appended, which is read
                ' back through Count − 1.
                feldDaten = ListeModulfelder(I)
                ' Fields are appended to the existing list, which the import emptied before
                ' (resetDachelemente, clearLists); the list must already exist.
                Me.m_ListeModulFelder.Add(New Controls.ModulField)

                ' ID
                Me.m_ListeModulFelder(Me.m_ListeModulFelder.Count - 1).ID = feldDaten.ID

                Me.m_ListeModulFelder(Me.m_ListeModulFelder.Count - 1).Bezeichnung = feldDaten.Bezeichnung
                Me.m_ListeModulFelder(Me.m_ListeModulFelder.Count - 1).Modultyp = feldDaten.Modultyp

                ' Linke Ecke
                Me.m_ListeModulFelder(Me.m_ListeModulFelder.Count - 1).Left_mm = feldDaten.Left_m * 1000 + (Origin_cm.X * 10)

                ' Rechte Ecke
                Me.m_ListeModulFelder(Me.m_ListeModulFelder.Count - 1).Right_mm = Me.m_ListeModulFelder(Me.m_ListeModulFelder.Count - 1).Left_mm + (feldDaten.Width_m * 1000)

                ' Untere Ecke
                Me.m_ListeModulFelder(Me.m_ListeModulFelder.Count - 1).Bottom_mm = (Origin_cm.Y * 10) - (feldDaten.Bottom_m * 1000)

                ' Obere Ecke
                Me.m_ListeModulFelder(Me.m_ListeModulFelder.Count - 1).Top_mm = Me.m_ListeModulFelder(Me.m_ListeModulFelder.Count - 1).Bottom_mm - (feldDaten.Height_m * 1000)

                ' Orientation and module dimensions are copied as stored and are not recomputed
                ' from the effective module size.
                Me.m_ListeModulFelder(Me.m_ListeModulFelder.Count - 1).IstHochkant = feldDaten.IstHochkant

                ' Modulmaße
                Me.m_ListeModulFelder(Me.m_ListeModulFelder.Count - 1).ModulAbmessungen_mm = feldDaten.ModulAbmessungen_mm

                ' Hakenname
                Me.m_ListeModulFelder(Me.m_ListeModulFelder.Count - 1).Hakenname = feldDaten.Hakenname

                ' Stützenname
                Me.m_ListeModulFelder(Me.m_ListeModulFelder.Count - 1).Stuetzenname = feldDaten.Stuetzenname

                ' Mit Aufsitz
                Me.m_ListeModulFelder(Me.m_ListeModulFelder.Count - 1).MitAufsitz = feldDaten.MitAufsitz

                ' Ist Haken verstärkt
                Me.m_ListeModulFelder(Me.m_ListeModulFelder.Count - 1).IstHakenVerstaerkt = feldDaten.IstHakenVerstaerkt

                ' The row count, column count and spacing are taken over unchanged from the stored
                ' field.
                Me.m_ListeModulFelder(Me.m_ListeModulFelder.Count - 1).AnzahlZeilen = feldDaten.AnzahlZeilen
                Me.m_ListeModulFelder(Me.m_ListeModulFelder.Count - 1).AnzahlSpalten = feldDaten.AnzahlSpalten
                Me.m_ListeModulFelder(Me.m_ListeModulFelder.Count - 1).Abstand_mm = feldDaten.Abstand_mm

            Next

        End If

    End Sub
#End Region

End Class
