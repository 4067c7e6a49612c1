Imports System.Runtime.CompilerServices

' Members of ModPVscout that the project's files, exports and roof-drawing steps (ModPVscout.12-.19,
' .35, .36) call.
Partial Public Module ModPVscout

    ''' <summary>Die Datenbanken des Programms, deren Dateien die Exporte lesen und schreiben (ModPVscout.12: die Auftragsdaten).</summary>
    Public Enum enumDatabases
        auftragsdaten
    End Enum

    ''' <summary>Die Dateiendung der Datenbank: ihr eigener Name (Schlüssel, keine erfundene Endung).</summary>
    <Extension()>
    Public Function getFileNameExtension(ByVal p_Datenbank As enumDatabases) As String
        Return "." & p_Datenbank.ToString()
    End Function

    ' Used by ModPVscout.18, which numbers the bill of materials with it: the number of the database set in use, held; 0 (the first) until set.
    Public g_DatenbankNr As Integer

    Public Function getDatenbankNr() As Integer
        Return g_DatenbankNr
    End Function

    ' Used by ModPVscout.18, after a project is read: the project's module count, held for the display.
    Public g_AnzahlModuleProjekt As Integer

    Public Sub setAnzahlModule(ByVal p_Anzahl As Integer)
        g_AnzahlModuleProjekt = p_Anzahl
    End Sub

    ' Used by ModPVscout.18/.19, which call them with Nothing and white after a project is read: the chosen roof plan and its colour, held.
    Public g_DachplanAuswahl As Object
    Public g_DachplanFarbe As System.Drawing.Color

    Public Sub setzeDachplan_Projekt(ByVal p_Dachplan As Object, ByVal p_Farbe As System.Drawing.Color)
        g_DachplanAuswahl = p_Dachplan
        g_DachplanFarbe = p_Farbe
    End Sub

    Public Sub setzeAuswahl(ByVal p_Auswahl As Object, ByVal p_Farbe As System.Drawing.Color)
        setzeDachplan_Projekt(p_Auswahl, p_Farbe)
    End Sub

    ' Used by ModPVscout.18, which hands it to the last roof drawing: the file of the in-roof (roof-integrated) data, held; empty until set.
    Public g_DachintegriertPfad As String = String.Empty

    Public Function getDachhintegriertPath() As String
        Return g_DachintegriertPfad
    End Function

    ''' <summary>Die Daten der gewählten Dachzeichnung (getAktuellesDach), wie das Öffnen eines Projekts (ModPVscout.19) sie der offenen Zeichnung gibt.</summary>
    Public Function getDatenDachzeichnung() As PVscout.Dachzeichnung.DatenDachzeichnung
        Return getAktuellesDach()
    End Function

    ' Used by ModPVscout.19, after the site changed: a roof's side views (Data.Dachzeichnung.PfadeSeite) are made from its own data each time they are read, so no merged copy is held and there is nothing to merge again.
    Public Sub SeitensichtenZusammenfuegen(ByVal p_Dachzeichnung As Object)
    End Sub

    ' Used by ModPVScout.35 after adding a roof drawing: the index of the roof tab whose values are current, held.
    Public g_AktuellerTab As Integer

    Public Sub SetAktuelleTabwerte(ByVal p_Index As Integer)
        g_AktuellerTab = p_Index
    End Sub

    ' Used by ModPVscout.36 after the module changed: the number of module rows shown, held.
    Public g_AnzahlReihenAnzeige As Integer

    Public Sub aktualisiereReihenanzeige(ByVal p_AnzahlReihen As Integer)
        g_AnzahlReihenAnzeige = p_AnzahlReihen
    End Sub

    ''' <summary>
    ''' Der freie Abstand zwischen zwei Modulreihen in m (ModPVscout.17 rechnet ihn in mm um): der
    ''' Reihenabstand des Gestells weniger der waagrechten Tiefe des Moduls (Länge p_Laenge_mm, um den
    ''' Aufstellwinkel gegen die Dachneigung geneigt); ohne Reihenabstand 0.
    ''' </summary>
    Public Function ReihenabstandBerechnen(ByVal p_Laenge_mm As Double, ByVal p_Dachneigung_grad As Integer, ByVal p_Aufstellwinkel_grad As Object, ByVal p_Reihenabstand_m As Object) As Double
        Dim l_Reihenabstand_m As Double = CDbl(If(p_Reihenabstand_m, 0))
        If l_Reihenabstand_m <= 0 Then Return 0
        Dim l_Winkel_rad As Double = (CDbl(If(p_Aufstellwinkel_grad, 0)) - p_Dachneigung_grad) * Math.PI / 180
        Return l_Reihenabstand_m - p_Laenge_mm / 1000 * Math.Cos(l_Winkel_rad)
    End Function

End Module

''' <summary>Die Pfade der Importe (ModPVscout.13: die Kartendaten *.kar liegen bei den Standortdaten).</summary>
Public Module ModPaths

    Public ReadOnly Property g_StrImportPathKartenDaten As String
        Get
            Return ModPfadangaben.getStandortDatenpfad()
        End Get
    End Property

End Module

''' <summary>Die Zusatzgarantie der Solarmodule, wie der Artikelexport (ModPVscout.14) sie je Modul schreibt.</summary>
Public Module NOKSolarmodul

    ' Whether the module carries an additional guarantee, held on the module (Galnelio.Artikel.PVModul.Zusatzgarantie).
    Public Function getZusatzgarantie(ByVal p_PVModul As Galnelio.Artikel.PVModul) As Boolean
        If p_PVModul Is Nothing Then Return False
        Return p_PVModul.Zusatzgarantie
    End Function

End Module
