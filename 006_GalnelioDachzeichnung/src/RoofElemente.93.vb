' Methods of the RoofElemente panel that delete cables from listeKabel and detach them from the PV
' module junction boxes, whose PlusPolIDKabel and MinusPolIDKabel hold a cable ID or -1 for no
' cable. Before changing anything, each method raises
' StrangVerschaltungVerkabelungVorManuellerBearbeitungSpeichern with the current cables, boxes and
' tempKabel so the prior state can be stored for undo; alleKabelEinesStrangsLoeschen does this
' only when the manual flag is set. The variants choose cables by creation type, by ID, by
' junction box, by a set of modules, by selection, or take all of them. Each one resets any box
' pole that points at a removed cable to -1. The ID and selection variants then call
' KabelSpeichern, while the module variant deselects the modules and redraws the roof.
#Region " Imports "


Imports System.Resources
Imports Galnelio.Dachzeichnung.Controls

Imports System.Runtime.InteropServices

Imports Galnelio.Verschattung

#End Region

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel

#Region " Klassse RoofElemente_New "

#Region " Variablen "

#End Region

#End Region

    ''' <summary>
    ''' Keeps only user-defined cables and drops the rest; the flag parameter is not read. Example:
    ''' cables 3 (automatic) and 5 (user-defined), with a box whose PlusPolIDKabel is 3, end up as a
    ''' list holding only 5 and that box's PlusPolIDKabel set to -1.
    ''' </summary>
    Public Sub automatischErzeugteKabelLoeschen(ByVal p_wurdeDieKabelManuellGeloescht As Boolean)

        ' The event fires before any change. listeKabel is later replaced with a new list instead
        ' of being modified, so this method never alters the list object handed to the handler.
        RaiseEvent StrangVerschaltungVerkabelungVorManuellerBearbeitungSpeichern(Me, enumArbeitsSchrittStrangverschaltung.KabelLoeschen, Me.listeKabel, Me.listeAnschlussDosenPVModul, Me.tempKabel)

        Dim tempListeNachherigerKabel As List(Of Kabel) = New List(Of Kabel)
        Dim tmpKabel As Kabel


        For Each eKabel As Kabel In Me.listeKabel
            If eKabel.AnlegeArt = enumAnlegeArtDesKabels.Benutzerdefiniert Then
                tempListeNachherigerKabel.Add(eKabel)
            Else
                ' Clears every pole reference to the dropped cable, so no box keeps an ID that no
                ' longer exists in listeKabel.
                For Each eAnschlussDose As Controls.AnschlussDosePVModul In Me.listeAnschlussDosenPVModul
                    If eAnschlussDose.PlusPolIDKabel = eKabel.ID Then eAnschlussDose.PlusPolIDKabel = -1
                    If eAnschlussDose.MinusPolIDKabel = eKabel.ID Then eAnschlussDose.MinusPolIDKabel = -1
                Next
            End If
        Next
        ' Rebuilds the list from the survivors collected above. Removing items from listeKabel
        ' while it is being enumerated would throw.
        listeKabel = New List(Of Kabel)

        For Each tmpKabel In tempListeNachherigerKabel
            listeKabel.Add(tmpKabel)
        Next
    End Sub

    ''' <summary>
    ''' Mirror of automatischErzeugteKabelLoeschen: keeps automatic cables and drops user-defined
    ''' ones, again ignoring the flag.
    ''' </summary>
    Public Sub benutzerDefinierteKabelLoeschen(ByVal p_wurdeDieKabelManuellGeloescht As Boolean)
        Dim tempKabeln As List(Of Kabel)
        Dim tmpKabel As Kabel

        RaiseEvent StrangVerschaltungVerkabelungVorManuellerBearbeitungSpeichern(Me, enumArbeitsSchrittStrangverschaltung.KabelLoeschen, Me.listeKabel, Me.listeAnschlussDosenPVModul, Me.tempKabel)

        tempKabeln = New List(Of Kabel)
        For Each eKabel As Kabel In listeKabel
            If eKabel.AnlegeArt = enumAnlegeArtDesKabels.Automatisch Then
                tempKabeln.Add(eKabel)
            Else
                For Each eAnschlussDose As Controls.AnschlussDosePVModul In Me.listeAnschlussDosenPVModul
                    If eAnschlussDose.PlusPolIDKabel = eKabel.ID Then eAnschlussDose.PlusPolIDKabel = -1
                    If eAnschlussDose.MinusPolIDKabel = eKabel.ID Then eAnschlussDose.MinusPolIDKabel = -1
                Next
            End If
        Next
        listeKabel = New List(Of Kabel)

        For Each tmpKabel In tempKabeln
            listeKabel.Add(tmpKabel)
        Next
    End Sub

    ''' <summary>
    ''' Drops every cable whatever its type and resets both poles of every box, so no type check or
    ''' ID matching is needed.
    ''' </summary>
    Public Sub KabelLoeschen(ByVal p_wurdeDieKabelManuellGeloescht As Boolean)
        RaiseEvent StrangVerschaltungVerkabelungVorManuellerBearbeitungSpeichern(Me, enumArbeitsSchrittStrangverschaltung.KabelLoeschen, Me.listeKabel, Me.listeAnschlussDosenPVModul, Me.tempKabel)
        listeKabel = New List(Of Kabel)
        For Each eAnschlussDose As Controls.AnschlussDosePVModul In listeAnschlussDosenPVModul
            eAnschlussDose.PlusPolIDKabel = -1
            eAnschlussDose.MinusPolIDKabel = -1
        Next
    End Sub
    ''' <summary>
    ''' Forwards to the box overload only when both lists exist and are non-empty and the ID is not
    ''' -1. The overload also tolerates a Nothing box from getAnschlussDoseUeberID.
    ''' </summary>
    Public Sub KabelEinerAnschlussDoseLoeschen(ByVal p_IDAnschlussdose As Integer, ByVal p_wurdeDieKabelManuellGeloescht As Boolean)
        If Me.listeAnschlussDosenPVModul IsNot Nothing Then
            If Me.listeKabel IsNot Nothing Then
                If p_IDAnschlussdose <> -1 Then
                    If Me.listeAnschlussDosenPVModul.Count <> 0 Then
                        If Me.listeKabel.Count <> 0 Then
                            KabelEinerAnschlussDoseLoeschen(Me.getAnschlussDoseUeberID(p_IDAnschlussdose), p_wurdeDieKabelManuellGeloescht)
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Each pole cable is deleted through KabelLoeschen(id, ...), so one undo event and one
    ''' KabelSpeichern happen per cable. If both poles hold the same ID, the first call resets the
    ''' minus pole to -1 as well, and the second call is skipped.
    ''' </summary>
    Public Sub KabelEinerAnschlussDoseLoeschen(ByVal p_Anschlussdose As Controls.AnschlussDosePVModul, _
                                               ByVal p_wurdeDieKabelManuellGeloescht As Boolean)
        If p_Anschlussdose IsNot Nothing Then
            If Me.listeKabel IsNot Nothing Then
                If Me.listeKabel.Count <> 0 Then

                    If p_Anschlussdose.PlusPolIDKabel >= 0 Then
                        Me.KabelLoeschen(p_Anschlussdose.PlusPolIDKabel, p_wurdeDieKabelManuellGeloescht)
                    End If

                    If p_Anschlussdose.MinusPolIDKabel >= 0 Then
                        Me.KabelLoeschen(p_Anschlussdose.MinusPolIDKabel, p_wurdeDieKabelManuellGeloescht)
                    End If

                    ' The string wiring is recomputed only while the panel is in the wiring-level
                    ' mode.
                    If Me.DachModus = enumDachModus.StrangverschaltungVekabelungsEbene Then
                        Me.parentRoof.StrangVerschaltungAktualisieren()
                    End If
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Matches are gathered first and removed afterwards, because removing during the For Each over
    ''' listeKabel would throw. If several cables share the ID, all of them are removed.
    ''' </summary>
    Public Sub KabelLoeschen(ByVal p_id As Integer, ByVal p_wurdeDieKabelManuellGeloescht As Boolean)



        Dim tempListeNachherigerKabel As List(Of Kabel)
        Dim tmpKabel As Kabel

        RaiseEvent StrangVerschaltungVerkabelungVorManuellerBearbeitungSpeichern(Me, enumArbeitsSchrittStrangverschaltung.KabelLoeschen, Me.listeKabel, Me.listeAnschlussDosenPVModul, Me.tempKabel)

        tempListeNachherigerKabel = New List(Of Kabel)

        For Each tmpKabel In listeKabel
            If tmpKabel.ID = p_id Then
                tempListeNachherigerKabel.Add(tmpKabel)
            End If
        Next

        For Each tKbl As Kabel In tempListeNachherigerKabel
            For Each eAnschlussDose As Controls.AnschlussDosePVModul In listeAnschlussDosenPVModul
                If eAnschlussDose.PlusPolIDKabel = tKbl.ID Then
                    eAnschlussDose.PlusPolIDKabel = -1
                End If
                If eAnschlussDose.MinusPolIDKabel = tKbl.ID Then
                    eAnschlussDose.MinusPolIDKabel = -1
                End If
            Next

            listeKabel.Remove(tKbl)
        Next

        ' Stores the reduced cable list once the boxes and the list agree.
        Me.KabelSpeichern()
    End Sub

    ''' <summary>
    ''' Collects the cable IDs on both poles of each selected module's box, then deletes those
    ''' cables. Example: module A has minus cable 7 and module B has plus cable 7, so 7 is listed
    ''' once.
    ''' </summary>
    Public Sub alleKabelEinesStrangsLoeschen(ByVal p_listeSelectierterModule As List(Of Controls.PVModul), ByVal p_wurdeDieKabelManuellGeloescht As Boolean)
        If p_wurdeDieKabelManuellGeloescht Then
            RaiseEvent StrangVerschaltungVerkabelungVorManuellerBearbeitungSpeichern(Me, enumArbeitsSchrittStrangverschaltung.KabelLoeschen, Me.listeKabel, Me.listeAnschlussDosenPVModul, Me.tempKabel)
        End If

        Dim tempAnschlussdose As Controls.AnschlussDosePVModul

        Dim kabel_ID_Liste_zu_loeschende_Kabel As List(Of Integer) = New List(Of Integer)
        For Each eModul As Controls.PVModul In p_listeSelectierterModule
            ' Modules without a box (-1) are skipped. A box ID that does not resolve would make
            ' tempAnschlussdose Nothing.
            If eModul.IDAnschlussDose <> -1 Then
                tempAnschlussdose = Me.getAnschlussDoseUeberID(eModul.IDAnschlussDose)
                If tempAnschlussdose.PlusPolIDKabel > -1 Then
                    If kabel_ID_Liste_zu_loeschende_Kabel.Contains(tempAnschlussdose.PlusPolIDKabel) = False Then
                        kabel_ID_Liste_zu_loeschende_Kabel.Add(tempAnschlussdose.PlusPolIDKabel)
                    End If
                End If
                If tempAnschlussdose.MinusPolIDKabel > -1 Then
                    If kabel_ID_Liste_zu_loeschende_Kabel.Contains(tempAnschlussdose.MinusPolIDKabel) = False Then
                        kabel_ID_Liste_zu_loeschende_Kabel.Add(tempAnschlussdose.MinusPolIDKabel)
                    End If
                End If
            End If
        Next

        ' A second pass maps the IDs to cable objects, so the removal loop below does not modify
        ' the list it is enumerating.
        Dim li_zu_loeschende_Kabel As List(Of Kabel) = New List(Of Kabel)
        For Each eZuKabel As Kabel In Me.listeKabel
            If kabel_ID_Liste_zu_loeschende_Kabel.Contains(eZuKabel.ID) Then
                li_zu_loeschende_Kabel.Add(eZuKabel)
            End If
        Next

        For Each eZuKabel As Kabel In li_zu_loeschende_Kabel
            For Each eZuAnschlussDose As Controls.AnschlussDosePVModul In Me.listeAnschlussDosenPVModul
                If eZuAnschlussDose.PlusPolIDKabel = eZuKabel.ID Then
                    eZuAnschlussDose.PlusPolIDKabel = -1
                End If
                If eZuAnschlussDose.MinusPolIDKabel = eZuKabel.ID Then
                    eZuAnschlussDose.MinusPolIDKabel = -1
                End If
            Next
            Me.listeKabel.Remove(eZuKabel)
        Next

        ' The module selection is cleared and the roof repainted, instead of calling
        ' KabelSpeichern.
        Me.DeselectAllModul()
        Me.UpdateRoof()
    End Sub
    ''' <summary>
    ''' Removes every cable whose IsSelected is set, using the same collect-then-remove order and
    ''' pole reset as KabelLoeschen(id).
    ''' </summary>
    Public Sub selectierteKabelLoeschen(ByVal p_wurdeDieKabelManuellGeloescht As Boolean)
        Dim tempListeNachherigerKabel As List(Of Kabel)
        Dim tmpKabel As Kabel

        'für die UndoRedo Methode 8.1.2010
        'Kabel speichern
        RaiseEvent StrangVerschaltungVerkabelungVorManuellerBearbeitungSpeichern(Me, enumArbeitsSchrittStrangverschaltung.KabelLoeschen, Me.listeKabel, Me.listeAnschlussDosenPVModul, Me.tempKabel)

        tempListeNachherigerKabel = New List(Of Kabel)
        For Each tmpKabel In Me.listeKabel
            If tmpKabel.IsSelected Then
                tempListeNachherigerKabel.Add(tmpKabel)
            End If
        Next
        For Each tKbl As Kabel In tempListeNachherigerKabel
            For Each eAnschlussDose As Controls.AnschlussDosePVModul In listeAnschlussDosenPVModul
                If eAnschlussDose.PlusPolIDKabel = tKbl.ID Then
                    eAnschlussDose.PlusPolIDKabel = -1
                End If
                If eAnschlussDose.MinusPolIDKabel = tKbl.ID Then
                    eAnschlussDose.MinusPolIDKabel = -1
                End If
            Next

            listeKabel.Remove(tKbl)
        Next

        Me.KabelSpeichern()

    End Sub


End Class
