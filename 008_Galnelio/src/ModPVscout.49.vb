Imports Galnelio.Helper
Imports Galnelio.WetterdatenSynthese
Imports Galnelio.Artikel
Imports Galnelio.Typ
Imports Galnelio.Auslegung
Imports Galnelio.Berechnung
Imports Galnelio.Dachzeichnung
Imports Galnelio.Interface
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports Obrotor.Ballastberechnung
Imports Calnovia.Montagesysteme
Imports Galnelio.CAD
Imports Galnelio.Practices
Imports Renvotro.Objekte
Imports Renvotro.Dinge
Imports Renvotro.Geometrien
Imports Renvotro
Imports Galnelio
Imports Galnelio.Forms
Imports Galnelio.Interface.Dachzeichnung
Imports Infragistics.Win.UltraWinChart.v9_1.Constants
Imports Infragistics.Win.UltraWinChart.v9_1.Charting

'Das eigentliche Modul ist eine aufgrund von Zeilenlimits aufgetrennte Partial class.
Partial Public Module ModPVscout

  ''' <summary>
  ''' Liste aller Artikeldefinitionen aller Hersteller und Systeme
  ''' </summary>
  ''' <returns>Liste aller Artikeldefinitionen aller Hersteller und Systeme</returns>
  ''' <remarks>Die Reihnfolge in welcher die Systeme einfügt werden, kann dazu führen, 
  ''' dass triviale Artikel, die bei mehreren Herstellern vorkommen, Artikel mit passenden
  ''' Artikel-Nummern überdecken/ersatzlos entfernen.</remarks>
  Public Function HoleAlleArtikel() As List(Of Artikel)
    ' Only the position in this list ranks the catalogues; nothing here removes duplicates, so an
    ' article number that several suppliers share stays in the list once per source, in insertion
    ' order. Moving a block changes which entry comes first.
    Dim resultAlleArtikel As New List(Of Artikel)
    ' The same variable is reused for every source and holds only the most recent result. The
    ' guards must therefore sit directly after each assignment.
    Dim artikelList As IEnumerable(Of Artikel)

    ' A new list is built on every call and every source is queried again. If all sources return
    ' Nothing, the result is an empty list, not Nothing.
    artikelList = getAkkuDatabase()
    ' AddRange would throw ArgumentNullException on Nothing, so each guard skips a missing
    ' catalogue instead of aborting the whole list. AddRange also enumerates the sequence at once,
    ' so a lazily built source is evaluated here, in this exact order.
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)


    'CalnoVia Module:
    artikelList = ModDatenbankCalnovia.getDatabaseArtikelCalnovia()
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'VELTEREX:
    artikelList = ModDatenbankVelterex.getDatabaseVelterex(False)
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'Alle Haken: hier ggf.Eigenbau entfernen für Belgien
    'Haken Garleren Blechhaken (direkte Priorität vor ArtNr-zugewiesenen Haken)
    artikelList = ModDatenbankGarleRen.getDatabaseBuegelWelvotia
    ' GarleRen hooks go in before all other hook suppliers. Keep this block above the other hook
    ' blocks to hold that priority.
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'Haken Calnovia (direkte Priorität)      
    artikelList = ModDatenbankCalnovia.getDatabaseHakenCalnovia
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'Haken LANNELIA (direkte Priorität)
    artikelList = ModDatenbankLANNELIA.getDatabaseHakenLANNELIA
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'Haken MiveTro (direkte Priorität)
    artikelList = ModDatenbankMiveTro.getDatabaseHakenMiveTro
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'Haken RALLATIX (direkte Priorität)
    artikelList = ModDatenbankRALLATIX.getDatabaseHakenRALLATIX
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'Haken Lanvotra (direkte Priorität)
    artikelList = ModDatenbankLanvotra.getDatabaseHakenLanvotra
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'Alle Klemmen: hier ggf.Eigenbau entfernen für Belgien  
    'Aus Kostengründe werden die Klemmen-Generierungen nicht mehr verwendet
    'UPDATE 07.03.19: Kosten sind relativ und machen bei reinen Natur- und Indachdächern die Generierung sinnvooll
    'Klemmenbleche Calnovia (direkte Priorität)
    artikelList = ModDatenbankCalnovia.getDatabaseKlemmenCalnovia
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'Klemmen LANNELIA (direkte Priorität)
    artikelList = ModDatenbankLANNELIA.getDatabaseKlemmenLANNELIA
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'Klemmen MiveTro (direkte Priorität)
    artikelList = ModDatenbankMiveTro.getDatabaseKlemmenMiveTro
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'Klemmen RALLATIX (direkte Priorität)
    artikelList = ModDatenbankRALLATIX.getDatabaseKlemmenRALLATIX
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'Klemmen Lanvotra (direkte Priorität)
    artikelList = ModDatenbankLanvotra.getDatabaseKlemmenLanvotra
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'Module werden vor allem unten Hinzugefügt um wie bisher Modul-"Kompatibilitätsartikel" überschreiben zu können
    'Alle Module aus allen Katalogen werden bei PV-Scout zusammengeführt
    artikelList = getPVModulDatabase()
    ' Modules follow the hooks and clamps but precede the rails, screws and substructures. They
    ' also precede every catalogue added below.
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)


    'Alle Wechselrichter aus allen Katalogen werden bei PV-Scout zusammengeführt      
    artikelList = ModPVscout.getWechselrichterpakete()
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'Schienen Calnovia (direkte Priorität)
    artikelList = ModDatenbankCalnovia.getDatabaseSchieneCalnovia
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'Schienen MiveTro (direkte Priorität)
    artikelList = ModDatenbankMiveTro.getDatabaseSchieneMiveTro
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'Schienen RALLATIX (direkte Priorität)
    artikelList = ModDatenbankRALLATIX.getDatabaseSchieneRALLATIX
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)


    'Schienen Lanvotra (direkte Priorität)
    artikelList = ModDatenbankLanvotra.getDatabaseSchieneLanvotra
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'Schienen LANNELIA (direkte Priorität)
    artikelList = ModDatenbankLANNELIA.getDatabaseSchieneLANNELIA
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'Schrauben Calnovia.
    artikelList = ModDatenbankCalnovia.getDatabaseSchraubenCalnovia
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'Schrauben RALLATIX.
    artikelList = ModDatenbankRALLATIX.getDatabaseSchraubenRALLATIX
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'Schrauben MiveTro.
    artikelList = ModDatenbankMiveTro.getDatabaseSchraubenMiveTro
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'Schrauben Lanvotra
    artikelList = ModDatenbankLanvotra.getDatabaseSchraubenLanvotra()
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'Schrauben LANNELIA.
    artikelList = ModDatenbankLANNELIA.getDatabaseSchraubenLANNELIA
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)


    'Stützen Calnovia.
    artikelList = ModDatenbankCalnovia.getDatabaseStuetzenCalnovia
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'Stützen RALLATIX.
    artikelList = ModDatenbankRALLATIX.getDatabaseStuetzenRALLATIX
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'Denkmalschutzartikel
    artikelList = ModDatenbankCalnovia.getDatabaseDKArtikelCalnovia
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)


    'Alle UK: hier ggf.Eigenbau entfernen für Belgien  
    'unterkonstruktion Calnovia (direkte Priorität vor ArtNr-zugewiesenen Füssen)            
    artikelList = ModDatenbankCalnovia.getDatabaseUnterkonstruktionCalnovia
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'UK MiveTro (direkte Priorität)
    artikelList = ModDatenbankMiveTro.getDatabaseUnterkonstruktionMiveTro
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'UK RALLATIX (direkte Priorität)
    artikelList = ModDatenbankRALLATIX.getDatabaseUnterkonstruktionRALLATIX
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'UK Lanvotra (direkte Priorität)
    artikelList = ModDatenbankLanvotra.getDatabaseUnterkonstruktionLanvotra
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'UK LANNELIA (direkte Priorität)
    artikelList = ModDatenbankLANNELIA.getDatabaseUnterkonstruktionLANNELIA
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)


    'Haken Garleren Blechhaken (direkte Priorität vor ArtNr-zugewiesenen Haken)
    artikelList = ModDatenbankGarleRen.getDatabaseBlecheWelvotia
    ' These GarleRen catalogues are added well after the GarleRen hooks and after all substructures.
    ' Only the hooks come early.
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'Haken Garleren Profile (direkte Priorität vor ArtNr-zugewiesenen Haken)      
    artikelList = ModDatenbankGarleRen.getDatabaseProfileWelvotia
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'Menges/Kit/Extention-Wechselrichter
    artikelList = getWechselrichterDatabase()
    ' This is a second inverter source besides getWechselrichterpakete. Both are appended
    ' unfiltered, so an inverter offered by both appears twice, with the package entry first.
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'Obrotor Pflasterlösungen
    artikelList = modDatenbankObrotor.getDatabaseSchraubenObrotor
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)
    artikelList = modDatenbankObrotor.getDatabaseSchieneObrotor
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)
    artikelList = modDatenbankObrotor.getDatabaseUnterkonstruktionObrotor
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)
    artikelList = modDatenbankObrotor.getDatabaseKlemmenObrotor
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)


    'Danach zusätzlich die Artikel aus SWS laden. Wichtig:
    'diese müssen auch mit dem selben Globalen Index geladen werden, damit im ganzen PVScout die richtigen Artikel Eigenschaften
    artikelList = Renvotro.Datenbank.ModDatenbank.GetDatabaseSchrauben()
    ' These catalogues come after every supplier catalogue above, so for any shared article number
    ' they always rank behind the supplier entries.
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)
    artikelList = Renvotro.Datenbank.ModDatenbank.GetDatabaseSchiene()
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)
    artikelList = Renvotro.Datenbank.ModDatenbank.GetDatabaseKlemmen()
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)
    artikelList = Renvotro.Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion()
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'Danach zusätzlich für Zenlalio Metto und Tetto
    artikelList = ModDatenbankZenlalio.getDatabaseSchraubenZenlalio()
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)
    artikelList = ModDatenbankZenlalio.getDatabaseSchieneZenlalio()
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)
    artikelList = ModDatenbankZenlalio.getDatabaseKlemmenZenlalio()
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)
    artikelList = ModDatenbankZenlalio.getDatabaseUnterkonstruktionZenlalio()
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    ' Zenlalio hooks are the last hooks added, behind the GarleRen, Calnovia, LANNELIA, MiveTro, RALLATIX and
    ' Lanvotra hooks near the top.
    artikelList = ModDatenbankZenlalio.getDatabaseHakenZenlalio()
    If Not artikelList Is Nothing Then resultAlleArtikel.AddRange(artikelList)

    'Zum Schluss zurückgeben
    Return resultAlleArtikel

  End Function


End Module
