''' <summary>
''' Builds a catalogue of ready-made Galnelio.Verschaltung objects as public shared fields. They
''' fall into plain terminal layouts, layouts with a YStecker stage, layouts with a Modulverteiler
''' stage (optionally with YStecker and Freischalter stages) and layouts with only a Freischalter
''' stage. Each fixture wraps a private shared Datentypen.Anschlussklemme array in a new
''' Anschlussklemmenliste and pairs it with a new PVModul and a PVscout Wechselrichter. Every entry
''' passes only Nothing, 1D, 0.0, 0D or False in the remaining constructor slots. VB runs shared
''' field initializers in declaration order, so each array must stay above the first fixture that
''' reads it. Several arrays feed more than one fixture.
''' </summary>
Public Class VerschaltungTestBeispiele

    Private Const m_DefaultLeistungsfaktorCosPhi_absolut As Decimal = 1D

#Region " MPP-Tracker "
#End Region

#Region " Standardverschaltungen "
    ''' <summary>
    ''' Every terminal array in this class passes 12 as the first and 0 as the third Anschlussklemme
    ''' argument. Only the second varies (1, 2, 3, 12 or 24). The fixture names count Straenge as
    ''' the sum of these second arguments, here a single 1.
    ''' </summary>
    Private Shared EineAnschlussklemmeGesetztMit1Strang() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 1, 0)}

    ''' <summary>
    ''' No YStecker, Modulverteiler or Freischalter slot is filled. Outside the Freischalter region,
    ''' the inverter's first argument follows the terminal count: 1, 2 or 3 terminals give 3; 4, 5
    ''' and 6 give the same number; 7 gives 8. True is passed only with one or three terminals, as
    ''' here.
    ''' </summary>
    Public Shared VerschaltungStandart1Strang As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        Nothing, New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(3, True), Nothing, _
        Nothing, Nothing, 1D, 0.0, Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(EineAnschlussklemmeGesetztMit1Strang), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Two terminals of 1 each, so the sum is 2, matching the fixture name that follows.
    ''' </summary>
    Private Shared ZweiAnschlussklemmeGesetztMit1Strang() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 1, 0), _
     New Datentypen.Anschlussklemme(12, 1, 0)}

    ''' <summary>
    ''' Two terminals give inverter arguments 3 and False under the pattern traced on the one-strand
    ''' fixture.
    ''' </summary>
    Public Shared VerschaltungStandart2Straenge As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        Nothing, New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(3, False), Nothing, _
        Nothing, Nothing, 1D, 0.0, Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(ZweiAnschlussklemmeGesetztMit1Strang), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Read twice: by the three-strand fixture below and by VerschaltungmitDreiFreischalter at the
    ''' end of the class. An edit to these three terminals therefore changes both fixtures, and this
    ''' declaration must stay above both readers.
    ''' </summary>
    Private Shared DreiAnschlussklemmeGesetztMit1Strang() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 1, 0), _
     New Datentypen.Anschlussklemme(12, 1, 0), _
     New Datentypen.Anschlussklemme(12, 1, 0)}

    ''' <summary>
    ''' Three terminals are the second case that passes True, mirroring the one-terminal fixture.
    ''' The first inverter argument is still 3.
    ''' </summary>
    Public Shared VerschaltungStandart3Straenge As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        Nothing, New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(3, True), Nothing, _
        Nothing, Nothing, 1D, 0.0, Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(DreiAnschlussklemmeGesetztMit1Strang), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Four terminals of 1 each, sum 4.
    ''' </summary>
    Private Shared VierAnschlussklemmeGesetztMit1Strang() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 1, 0), _
     New Datentypen.Anschlussklemme(12, 1, 0), _
     New Datentypen.Anschlussklemme(12, 1, 0), _
     New Datentypen.Anschlussklemme(12, 1, 0)}

    ''' <summary>
    ''' From four terminals on, the first inverter argument equals the terminal count, 4 here, and
    ''' the flag is False.
    ''' </summary>
    Public Shared VerschaltungStandart4Straenge As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        Nothing, New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(4, False), Nothing, _
        Nothing, Nothing, 1D, 0.0, Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(VierAnschlussklemmeGesetztMit1Strang), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Five terminals of 1 each, sum 5.
    ''' </summary>
    Private Shared FuenfAnschlussklemmeGesetztMit1Strang() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 1, 0), _
     New Datentypen.Anschlussklemme(12, 1, 0), _
     New Datentypen.Anschlussklemme(12, 1, 0), _
     New Datentypen.Anschlussklemme(12, 1, 0), _
     New Datentypen.Anschlussklemme(12, 1, 0)}

    ''' <summary>
    ''' Five terminals give inverter arguments 5 and False.
    ''' </summary>
    Public Shared VerschaltungStandart5Straenge As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        Nothing, New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(5, False), Nothing, _
        Nothing, Nothing, 1D, 0.0, Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(FuenfAnschlussklemmeGesetztMit1Strang), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Six terminals of 1 each, sum 6.
    ''' </summary>
    Private Shared SechsAnschlussklemmeGesetztMit1Strang() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 1, 0), _
     New Datentypen.Anschlussklemme(12, 1, 0), _
     New Datentypen.Anschlussklemme(12, 1, 0), _
     New Datentypen.Anschlussklemme(12, 1, 0), _
     New Datentypen.Anschlussklemme(12, 1, 0), _
     New Datentypen.Anschlussklemme(12, 1, 0)}

    ''' <summary>
    ''' Six terminals give inverter arguments 6 and False.
    ''' </summary>
    Public Shared VerschaltungStandart6Straenge As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        Nothing, New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(6, False), Nothing, _
        Nothing, Nothing, 1D, 0.0, Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(SechsAnschlussklemmeGesetztMit1Strang), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Seven terminals of 1 each, sum 7, the largest plain layout in the class.
    ''' </summary>
    Private Shared SiebenAnschlussklemmeGesetztMit1Strang() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 1, 0), _
     New Datentypen.Anschlussklemme(12, 1, 0), _
     New Datentypen.Anschlussklemme(12, 1, 0), _
     New Datentypen.Anschlussklemme(12, 1, 0), _
     New Datentypen.Anschlussklemme(12, 1, 0), _
     New Datentypen.Anschlussklemme(12, 1, 0), _
     New Datentypen.Anschlussklemme(12, 1, 0)}

    ''' <summary>
    ''' Seven terminals take 8 as the first inverter argument, the one step where it skips past the
    ''' terminal count. The YStecker and Modulverteiler groups repeat this seven-to-8 pairing.
    ''' </summary>
    Public Shared VerschaltungStandart7Straenge As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        Nothing, New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(8, False), Nothing, _
        Nothing, Nothing, 1D, 0.0, Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(SiebenAnschlussklemmeGesetztMit1Strang), 0D, 0D, 0D, False)

#End Region

#Region " Verschaltungen mit Ystecker "

    ''' <summary>
    ''' A single terminal whose second argument is 2. This region builds every layout from terminals
    ''' of 2, some with a trailing terminal of 1.
    ''' </summary>
    Private Shared EineAnschlussklemmeGesetztMit2Straenge() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 2, 0)}

    ''' <summary>
    ''' The YStecker stage takes two new Verbindung articles and a count equal to the number of
    ''' terminals set to 2. One terminal of 2 gives count 1 and 2 Straenge in the name.
    ''' </summary>
    Public Shared Verschaltung2StraengeMitYst As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 1), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(3, True), Nothing, _
        Nothing, Nothing, 1D, 0.0, Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(EineAnschlussklemmeGesetztMit2Straenge), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Two terminals of 2, sum 2+2 = 4.
    ''' </summary>
    Private Shared ZweiAnschlussklemmeGesetztMit2Straenge() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0)}

    ''' <summary>
    ''' YStecker count 2 for two terminals of 2. The inverter gets 3 and False, as for any
    ''' two-terminal layout.
    ''' </summary>
    Public Shared Verschaltung4StraengeMitYst As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 2), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(3, False), Nothing, _
        Nothing, Nothing, 1D, 0.0, Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(ZweiAnschlussklemmeGesetztMit2Straenge), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Three terminals of 2, sum 6.
    ''' </summary>
    Private Shared DreiAnschlussklemmeGesetztMit2Straenge() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0)}

    ''' <summary>
    ''' YStecker count 3 and sum 2+2+2 = 6. Three terminals give inverter 3 with True.
    ''' </summary>
    Public Shared Verschaltung6StraengeMitYst As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 3), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(3, True), Nothing, _
        Nothing, Nothing, 1D, 0.0, Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(DreiAnschlussklemmeGesetztMit2Straenge), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Four terminals of 2, sum 8.
    ''' </summary>
    Private Shared VierAnschlussklemmeGesetztMit2Straenge() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0)}

    ''' <summary>
    ''' YStecker count 4; four terminals give inverter 4 with False.
    ''' </summary>
    Public Shared Verschaltung8StraengeMitYst As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 4), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(4, False), Nothing, _
        Nothing, Nothing, 1D, 0.0, Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(VierAnschlussklemmeGesetztMit2Straenge), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Five terminals of 2, sum 10.
    ''' </summary>
    Private Shared FuenfAnschlussklemmeGesetztMit2Straenge() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0)}

    ''' <summary>
    ''' YStecker count 5 and inverter 5 for five terminals.
    ''' </summary>
    Public Shared Verschaltung10StraengeMitYst As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 5), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(5, False), Nothing, _
        Nothing, Nothing, 1D, 0.0, Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(FuenfAnschlussklemmeGesetztMit2Straenge), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Six terminals of 2, sum 12.
    ''' </summary>
    Private Shared SechsAnschlussklemmeGesetztMit2Straenge() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0)}

    ''' <summary>
    ''' YStecker count 6 and inverter 6 for six terminals.
    ''' </summary>
    Public Shared Verschaltung12StraengeMitYst As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 6), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(6, False), Nothing, _
        Nothing, Nothing, 1D, 0.0, Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(SechsAnschlussklemmeGesetztMit2Straenge), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Seven terminals of 2, sum 14.
    ''' </summary>
    Private Shared SiebenAnschlussklemmeGesetztMit2Straenge() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0)}

    ''' <summary>
    ''' YStecker count 7; seven terminals take inverter argument 8, as in the plain seven-terminal
    ''' layout.
    ''' </summary>
    Public Shared Verschaltung14StraengeMitYst As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 7), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(8, False), Nothing, _
        Nothing, Nothing, 1D, 0.0, Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(SiebenAnschlussklemmeGesetztMit2Straenge), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Mixed array: a terminal of 2 followed by a final terminal of 1, so the sum is 3. Only the
    ''' terminals of 2 add to the YStecker count.
    ''' </summary>
    Private Shared ZweiAnschlussklemmeGesetztMit2StraengeUndLetzeMit1() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 1, 0)}

    ''' <summary>
    ''' Two terminals but YStecker count 1, because only the first terminal is set to 2. The
    ''' inverter follows the terminal count (two give 3 and False), not the strand sum of 3.
    ''' </summary>
    Public Shared Verschaltung3StraengeMitYst As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 1), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(3, False), Nothing, _
        Nothing, Nothing, 1D, 0.0, Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(ZweiAnschlussklemmeGesetztMit2StraengeUndLetzeMit1), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Two terminals of 2 and a final one of 1: sum 2+2+1 = 5.
    ''' </summary>
    Private Shared DreiAnschlussklemmeGesetztMit2StraengeUndLetzeMit1() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 1, 0)}

    ''' <summary>
    ''' YStecker count 2 for the two terminals of 2. Three terminals give inverter 3 with True.
    ''' </summary>
    Public Shared Verschaltung5StraengeMitYst As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 2), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(3, True), Nothing, _
        Nothing, Nothing, 1D, 0.0, Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(DreiAnschlussklemmeGesetztMit2StraengeUndLetzeMit1), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Three terminals of 2 and a final one of 1: sum 3×2+1 = 7.
    ''' </summary>
    Private Shared VierAnschlussklemmeGesetztMit2StraengeUndLetzeMit1() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 1, 0)}

    ''' <summary>
    ''' YStecker count 3. Four terminals give inverter 4 and False.
    ''' </summary>
    Public Shared Verschaltung7StraengeMitYst As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 3), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(4, False), Nothing, _
        Nothing, Nothing, 1D, 0.0, Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(VierAnschlussklemmeGesetztMit2StraengeUndLetzeMit1), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Four terminals of 2 and one of 1: sum 4×2+1 = 9.
    ''' </summary>
    Private Shared FuenfAnschlussklemmeGesetztMit2StraengeUndLetzeMit1() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 1, 0)}

    ''' <summary>
    ''' YStecker count 4. Five terminals give inverter 5.
    ''' </summary>
    Public Shared Verschaltung9StraengeMitYst As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 4), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(5, False), Nothing, _
        Nothing, Nothing, 1D, 0.0, Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(FuenfAnschlussklemmeGesetztMit2StraengeUndLetzeMit1), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Five terminals of 2 and one of 1: sum 5×2+1 = 11.
    ''' </summary>
    Private Shared SechsAnschlussklemmeGesetztMit2StraengeUndLetzeMit1() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 1, 0)}

    ''' <summary>
    ''' YStecker count 5. Six terminals give inverter 6.
    ''' </summary>
    Public Shared Verschaltung11StraengeMitYst As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 5), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(6, False), Nothing, _
        Nothing, Nothing, 1D, 0.0, Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(SechsAnschlussklemmeGesetztMit2StraengeUndLetzeMit1), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Six terminals of 2 and one of 1: sum 6×2+1 = 13.
    ''' </summary>
    Private Shared SiebenAnschlussklemmeGesetztMit2StraengeUndLetzeMit1() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 2, 0), _
     New Datentypen.Anschlussklemme(12, 1, 0)}

    ''' <summary>
    ''' YStecker count 6. Seven terminals give inverter argument 8.
    ''' </summary>
    Public Shared Verschaltung13StraengeMitYst As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 6), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(8, False), Nothing, _
        Nothing, Nothing, 1D, 0.0, Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(SiebenAnschlussklemmeGesetztMit2StraengeUndLetzeMit1), 0D, 0D, 0D, False)

#End Region

#Region " Verschaltung 1,12 und 1,24 Strangfähig "

    ''' <summary>
    ''' One terminal with second argument 12. It is read both by the 12-strand fixture and by its
    ''' UndEinenDCF variant further down.
    ''' </summary>
    Private Shared EineAnschlussklemmeGesetztMit12Strang() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 12, 0)}

    ''' <summary>
    ''' The Modulverteiler stage wraps a PVscout Modulverteiler built with 12 and True in every
    ''' fixture of this region. Its count equals the number of terminals. The name's number is 12
    ''' per terminal, so one terminal gives 12.
    ''' </summary>
    Public Shared VerschaltungMitMV1und12Straengen As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        Nothing, New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(3, True), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 1), Nothing, 1D, 0.0, _
        Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(EineAnschlussklemmeGesetztMit12Strang), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Two terminals of 12, read by the 24-strand fixture and both of its Freischalter variants.
    ''' </summary>
    Private Shared ZweiAnschlussklemmeGesetztMit12Strang() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 12, 0), _
     New Datentypen.Anschlussklemme(12, 12, 0)}

    ''' <summary>
    ''' Modulverteiler count 2, and 2×12 = 24 in the name.
    ''' </summary>
    Public Shared VerschaltungMitMV1und24Straengen As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        Nothing, New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(3, False), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 2), Nothing, 1D, 0.0, _
        Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(ZweiAnschlussklemmeGesetztMit12Strang), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Three terminals of 12, also shared by the two Freischalter variants.
    ''' </summary>
    Private Shared DreiAnschlussklemmeGesetztMit12Strang() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 12, 0), _
     New Datentypen.Anschlussklemme(12, 12, 0), _
     New Datentypen.Anschlussklemme(12, 12, 0)}

    ''' <summary>
    ''' Modulverteiler count 3, and 3×12 = 36. Three terminals take inverter 3 with True.
    ''' </summary>
    Public Shared VerschaltungMitMV1und36Straengen As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        Nothing, New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(3, True), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 3), Nothing, 1D, 0.0, _
        Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(DreiAnschlussklemmeGesetztMit12Strang), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Four terminals of 12.
    ''' </summary>
    Private Shared VierAnschlussklemmeGesetztMit12Strang() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 12, 0), _
     New Datentypen.Anschlussklemme(12, 12, 0), _
     New Datentypen.Anschlussklemme(12, 12, 0), _
     New Datentypen.Anschlussklemme(12, 12, 0)}

    ''' <summary>
    ''' Modulverteiler count 4, and 4×12 = 48. Inverter 4 for four terminals.
    ''' </summary>
    Public Shared VerschaltungMitMV1und48Straengen As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        Nothing, New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(4, False), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 4), Nothing, 1D, 0.0, _
        Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(VierAnschlussklemmeGesetztMit12Strang), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Five terminals of 12.
    ''' </summary>
    Private Shared FuenfAnschlussklemmeGesetztMit12Strang() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 12, 0), _
     New Datentypen.Anschlussklemme(12, 12, 0), _
     New Datentypen.Anschlussklemme(12, 12, 0), _
     New Datentypen.Anschlussklemme(12, 12, 0), _
     New Datentypen.Anschlussklemme(12, 12, 0)}

    ''' <summary>
    ''' Modulverteiler count 5, and 5×12 = 60.
    ''' </summary>
    Public Shared VerschaltungMitMV1und60Straengen As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        Nothing, New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(5, False), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 5), Nothing, 1D, 0.0, _
        Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(FuenfAnschlussklemmeGesetztMit12Strang), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Six terminals of 12.
    ''' </summary>
    Private Shared SechsAnschlussklemmeGesetztMit12Strang() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 12, 0), _
     New Datentypen.Anschlussklemme(12, 12, 0), _
     New Datentypen.Anschlussklemme(12, 12, 0), _
     New Datentypen.Anschlussklemme(12, 12, 0), _
     New Datentypen.Anschlussklemme(12, 12, 0), _
     New Datentypen.Anschlussklemme(12, 12, 0)}

    ''' <summary>
    ''' Modulverteiler count 6, and 6×12 = 72.
    ''' </summary>
    Public Shared VerschaltungMitMV1und72Straengen As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        Nothing, New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(6, False), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 6), Nothing, 1D, 0.0, _
        Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(SechsAnschlussklemmeGesetztMit12Strang), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Seven terminals of 12.
    ''' </summary>
    Private Shared SiebenAnschlussklemmeGesetztMit12Strang() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 12, 0), _
     New Datentypen.Anschlussklemme(12, 12, 0), _
     New Datentypen.Anschlussklemme(12, 12, 0), _
     New Datentypen.Anschlussklemme(12, 12, 0), _
     New Datentypen.Anschlussklemme(12, 12, 0), _
     New Datentypen.Anschlussklemme(12, 12, 0), _
     New Datentypen.Anschlussklemme(12, 12, 0)}

    ''' <summary>
    ''' Modulverteiler count 7, and 7×12 = 84. Seven terminals take inverter argument 8.
    ''' </summary>
    Public Shared VerschaltungMitMV1und84Straengen As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        Nothing, New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(8, False), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 7), Nothing, 1D, 0.0, _
        Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(SiebenAnschlussklemmeGesetztMit12Strang), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Each UndEinenDCF fixture adds one Freischalter stage with count 1. Its PVscout Freischalter
    ''' gets the terminal count as the first argument and 1 as the second, so one terminal gives
    ''' Freischalter(1, 1). Terminal array, Modulverteiler and inverter match the 12-strand fixture
    ''' above.
    ''' </summary>
    Public Shared VerschaltungMitMV1und12StraengenUndEinenDCF As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        Nothing, New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(3, True), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 1), Nothing, 1D, 0.0, _
        New Galnelio.Stufe.Freischalter(New PVscout.Artikel.Freischalter(1, 1), 1), Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(EineAnschlussklemmeGesetztMit12Strang), 0D, 0D, 0D, False)
    ''' <summary>
    ''' Two terminals give Freischalter(2, 1) in a single stage.
    ''' </summary>
    Public Shared VerschaltungMitMV1und24StraengenUndEinenDCF As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        Nothing, New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(3, False), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 2), Nothing, 1D, 0.0, _
        New Galnelio.Stufe.Freischalter(New PVscout.Artikel.Freischalter(2, 1), 1), Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(ZweiAnschlussklemmeGesetztMit12Strang), 0D, 0D, 0D, False)
    ''' <summary>
    ''' Three terminals give Freischalter(3, 1).
    ''' </summary>
    Public Shared VerschaltungMitMV1und36StraengenUndEinenDCF As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        Nothing, New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(3, True), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 3), Nothing, 1D, 0.0, _
        New Galnelio.Stufe.Freischalter(New PVscout.Artikel.Freischalter(3, 1), 1), Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(DreiAnschlussklemmeGesetztMit12Strang), 0D, 0D, 0D, False)
    ''' <summary>
    ''' Four terminals give Freischalter(4, 1).
    ''' </summary>
    Public Shared VerschaltungMitMV1und48StraengenUndEinenDCF As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        Nothing, New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(4, False), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 4), Nothing, 1D, 0.0, _
        New Galnelio.Stufe.Freischalter(New PVscout.Artikel.Freischalter(4, 1), 1), Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(VierAnschlussklemmeGesetztMit12Strang), 0D, 0D, 0D, False)
    ''' <summary>
    ''' Five terminals give Freischalter(5, 1).
    ''' </summary>
    Public Shared VerschaltungMitMV1und60StraengenUndEinenDCF As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        Nothing, New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(5, False), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 5), Nothing, 1D, 0.0, _
        New Galnelio.Stufe.Freischalter(New PVscout.Artikel.Freischalter(5, 1), 1), Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(FuenfAnschlussklemmeGesetztMit12Strang), 0D, 0D, 0D, False)
    ''' <summary>
    ''' Six terminals give Freischalter(6, 1).
    ''' </summary>
    Public Shared VerschaltungMitMV1und72StraengenUndEinenDCF As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        Nothing, New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(6, False), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 6), Nothing, 1D, 0.0, _
        New Galnelio.Stufe.Freischalter(New PVscout.Artikel.Freischalter(6, 1), 1), Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(SechsAnschlussklemmeGesetztMit12Strang), 0D, 0D, 0D, False)
    ''' <summary>
    ''' Seven terminals give Freischalter(7, 1), even though the inverter argument is 8.
    ''' </summary>
    Public Shared VerschaltungMitMV1und84StraengenUndEinenDCF As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        Nothing, New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(8, False), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 7), Nothing, 1D, 0.0, _
        New Galnelio.Stufe.Freischalter(New PVscout.Artikel.Freischalter(7, 1), 1), Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(SiebenAnschlussklemmeGesetztMit12Strang), 0D, 0D, 0D, False)

    ''' <summary>
    ''' The multi-Freischalter variants split the same product the other way. They use
    ''' Freischalter(1, 1) with a stage count equal to the terminal count, so 1×2 = 2, the same as
    ''' 2×1 in the single-Freischalter variant.
    ''' </summary>
    Public Shared VerschaltungMitMV1und24StraengenUndzweiDCF As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        Nothing, New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(3, False), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 2), Nothing, 1D, 0.0, _
        New Galnelio.Stufe.Freischalter(New PVscout.Artikel.Freischalter(1, 1), 2), Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(ZweiAnschlussklemmeGesetztMit12Strang), 0D, 0D, 0D, False)
    ''' <summary>
    ''' Three terminals: Freischalter(1, 1) with count 3.
    ''' </summary>
    Public Shared VerschaltungMitMV1und36StraengenUndDreiDCF As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        Nothing, New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(3, True), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 3), Nothing, 1D, 0.0, _
        New Galnelio.Stufe.Freischalter(New PVscout.Artikel.Freischalter(1, 1), 3), Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(DreiAnschlussklemmeGesetztMit12Strang), 0D, 0D, 0D, False)
    ''' <summary>
    ''' Four terminals: Freischalter(1, 1) with count 4.
    ''' </summary>
    Public Shared VerschaltungMitMV1und48StraengenUndVierDCF As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        Nothing, New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(4, False), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 4), Nothing, 1D, 0.0, _
        New Galnelio.Stufe.Freischalter(New PVscout.Artikel.Freischalter(1, 1), 4), Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(VierAnschlussklemmeGesetztMit12Strang), 0D, 0D, 0D, False)
    ''' <summary>
    ''' Five terminals: Freischalter(1, 1) with count 5.
    ''' </summary>
    Public Shared VerschaltungMitMV1und60StraengenUndFuenfDCF As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        Nothing, New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(5, False), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 5), Nothing, 1D, 0.0, _
        New Galnelio.Stufe.Freischalter(New PVscout.Artikel.Freischalter(1, 1), 5), Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(FuenfAnschlussklemmeGesetztMit12Strang), 0D, 0D, 0D, False)
    ''' <summary>
    ''' Six terminals: Freischalter(1, 1) with count 6.
    ''' </summary>
    Public Shared VerschaltungMitMV1und72StraengenUndSechsDCF As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        Nothing, New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(6, False), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 6), Nothing, 1D, 0.0, _
        New Galnelio.Stufe.Freischalter(New PVscout.Artikel.Freischalter(1, 1), 6), Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(SechsAnschlussklemmeGesetztMit12Strang), 0D, 0D, 0D, False)
    ''' <summary>
    ''' Seven terminals: Freischalter(1, 1) with count 7, while the inverter still takes 8.
    ''' </summary>
    Public Shared VerschaltungMitMV1und84StraengenUndSiebenDCF As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        Nothing, New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(8, False), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 7), Nothing, 1D, 0.0, _
        New Galnelio.Stufe.Freischalter(New PVscout.Artikel.Freischalter(1, 1), 7), Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(SiebenAnschlussklemmeGesetztMit12Strang), 0D, 0D, 0D, False)

    ''' <summary>
    ''' One terminal with second argument 24. Only the fixtures that combine YStecker and
    ''' Modulverteiler stages use these 24-arrays.
    ''' </summary>
    Private Shared EineAnschlussklemmeGesetztMit24Strang() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 24, 0)}

    ''' <summary>
    ''' Combines a YStecker with count 12, a Modulverteiler with count 1 and the terminal of 24. The
    ''' YStecker count is 12 per terminal and the name's number is 24 per terminal, so one terminal
    ''' gives 12 and 24.
    ''' </summary>
    Public Shared VerschaltungMitMV1und24StraengenUndYSt As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 12), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(3, True), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 1), Nothing, 1D, 0.0, _
        Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(EineAnschlussklemmeGesetztMit24Strang), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Two terminals of 24, read by three fixtures.
    ''' </summary>
    Private Shared ZweiAnschlussklemmeGesetztMit24Strang() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 24, 0), _
     New Datentypen.Anschlussklemme(12, 24, 0)}

    ''' <summary>
    ''' Two terminals: YStecker 24 = 12×2, Modulverteiler 2, name 48 = 24×2.
    ''' </summary>
    Public Shared VerschaltungMitMV1und48StraengenUndYSt As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 24), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(3, False), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 2), Nothing, 1D, 0.0, _
        Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(ZweiAnschlussklemmeGesetztMit24Strang), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Three terminals of 24.
    ''' </summary>
    Private Shared DreiAnschlussklemmeGesetztMit24Strang() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 24, 0), _
     New Datentypen.Anschlussklemme(12, 24, 0), _
     New Datentypen.Anschlussklemme(12, 24, 0)}

    ''' <summary>
    ''' YStecker 36 = 12×3, Modulverteiler 3, name 72. Three terminals take inverter 3 with True.
    ''' </summary>
    Public Shared VerschaltungMitMV1und72StraengenUndYSt As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 36), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(3, True), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 3), Nothing, 1D, 0.0, _
        Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(DreiAnschlussklemmeGesetztMit24Strang), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Four terminals of 24.
    ''' </summary>
    Private Shared VierAnschlussklemmeGesetztMit24Strang() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 24, 0), _
     New Datentypen.Anschlussklemme(12, 24, 0), _
     New Datentypen.Anschlussklemme(12, 24, 0), _
     New Datentypen.Anschlussklemme(12, 24, 0)}

    ''' <summary>
    ''' YStecker 48, Modulverteiler 4, name 96.
    ''' </summary>
    Public Shared VerschaltungMitMV1und96StraengenUndYSt As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 48), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(4, False), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 4), Nothing, 1D, 0.0, _
        Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(VierAnschlussklemmeGesetztMit24Strang), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Five terminals of 24.
    ''' </summary>
    Private Shared FuenfAnschlussklemmeGesetztMit24Strang() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 24, 0), _
     New Datentypen.Anschlussklemme(12, 24, 0), _
     New Datentypen.Anschlussklemme(12, 24, 0), _
     New Datentypen.Anschlussklemme(12, 24, 0), _
     New Datentypen.Anschlussklemme(12, 24, 0)}

    ''' <summary>
    ''' YStecker 60, Modulverteiler 5, name 120.
    ''' </summary>
    Public Shared VerschaltungMitMV1und120StraengenUndYSt As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 60), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(5, False), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 5), Nothing, 1D, 0.0, _
        Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(FuenfAnschlussklemmeGesetztMit24Strang), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Six terminals of 24.
    ''' </summary>
    Private Shared SechsAnschlussklemmeGesetztMit24Strang() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 24, 0), _
     New Datentypen.Anschlussklemme(12, 24, 0), _
     New Datentypen.Anschlussklemme(12, 24, 0), _
     New Datentypen.Anschlussklemme(12, 24, 0), _
     New Datentypen.Anschlussklemme(12, 24, 0), _
     New Datentypen.Anschlussklemme(12, 24, 0)}

    ''' <summary>
    ''' YStecker 72, Modulverteiler 6, name 144.
    ''' </summary>
    Public Shared VerschaltungMitMV1und144StraengenUndYSt As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 72), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(6, False), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 6), Nothing, 1D, 0.0, _
        Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(SechsAnschlussklemmeGesetztMit24Strang), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Seven terminals of 24.
    ''' </summary>
    Private Shared SiebenAnschlussklemmeGesetztMit24Strang() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 24, 0), _
     New Datentypen.Anschlussklemme(12, 24, 0), _
     New Datentypen.Anschlussklemme(12, 24, 0), _
     New Datentypen.Anschlussklemme(12, 24, 0), _
     New Datentypen.Anschlussklemme(12, 24, 0), _
     New Datentypen.Anschlussklemme(12, 24, 0), _
     New Datentypen.Anschlussklemme(12, 24, 0)}

    ''' <summary>
    ''' YStecker 84, Modulverteiler 7, name 168. The inverter takes 8 for seven terminals.
    ''' </summary>
    Public Shared VerschaltungMitMV1und168StraengenUndYSt As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 84), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(8, False), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 7), Nothing, 1D, 0.0, _
        Nothing, Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(SiebenAnschlussklemmeGesetztMit24Strang), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Same stages as the 24-strand YStecker fixture, plus one Freischalter stage. As in the
    ''' 12-strand group, that stage is built from the terminal count and 1, so one terminal gives
    ''' Freischalter(1, 1).
    ''' </summary>
    Public Shared VerschaltungMitMV1und24StraengenUndYStUndEinenDCF As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 12), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(3, True), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 1), Nothing, 1D, 0.0, _
        New Galnelio.Stufe.Freischalter(New PVscout.Artikel.Freischalter(1, 1), 1), Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(EineAnschlussklemmeGesetztMit24Strang), 0D, 0D, 0D, False)
    ''' <summary>
    ''' Two terminals give Freischalter(2, 1) in one stage.
    ''' </summary>
    Public Shared VerschaltungMitMV1und48StraengenUndYStUndEinenDCF As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 24), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(3, False), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 2), Nothing, 1D, 0.0, _
        New Galnelio.Stufe.Freischalter(New PVscout.Artikel.Freischalter(2, 1), 1), Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(ZweiAnschlussklemmeGesetztMit24Strang), 0D, 0D, 0D, False)
    ''' <summary>
    ''' Three terminals give Freischalter(3, 1).
    ''' </summary>
    Public Shared VerschaltungMitMV1und72StraengenUndYStUndEinenDCF As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 36), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(3, True), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 3), Nothing, 1D, 0.0, _
        New Galnelio.Stufe.Freischalter(New PVscout.Artikel.Freischalter(3, 1), 1), Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(DreiAnschlussklemmeGesetztMit24Strang), 0D, 0D, 0D, False)
    ''' <summary>
    ''' Four terminals give Freischalter(4, 1).
    ''' </summary>
    Public Shared VerschaltungMitMV1und96StraengenUndYStUndEinenDCF As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 48), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(4, False), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 4), Nothing, 1D, 0.0, _
        New Galnelio.Stufe.Freischalter(New PVscout.Artikel.Freischalter(4, 1), 1), Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(VierAnschlussklemmeGesetztMit24Strang), 0D, 0D, 0D, False)
    ''' <summary>
    ''' Five terminals give Freischalter(5, 1).
    ''' </summary>
    Public Shared VerschaltungMitMV1und120StraengenUndYStUndEinenDCF As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 60), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(5, False), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 5), Nothing, 1D, 0.0, _
        New Galnelio.Stufe.Freischalter(New PVscout.Artikel.Freischalter(5, 1), 1), Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(FuenfAnschlussklemmeGesetztMit24Strang), 0D, 0D, 0D, False)
    ''' <summary>
    ''' Six terminals give Freischalter(6, 1).
    ''' </summary>
    Public Shared VerschaltungMitMV1und144StraengenUndYStUndEinenDCF As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 72), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(6, False), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 6), Nothing, 1D, 0.0, _
        New Galnelio.Stufe.Freischalter(New PVscout.Artikel.Freischalter(6, 1), 1), Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(SechsAnschlussklemmeGesetztMit24Strang), 0D, 0D, 0D, False)
    ''' <summary>
    ''' The name omits YSt, but the code passes a YStecker of count 84 with seven terminals of 24
    ''' and Freischalter(7, 1). That is the same shape as the other single-Freischalter YStecker
    ''' fixtures.
    ''' </summary>
    Public Shared VerschaltungMitMV1und168StraengenUndEinenDCF As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 84), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(8, False), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 7), Nothing, 1D, 0.0, _
        New Galnelio.Stufe.Freischalter(New PVscout.Artikel.Freischalter(7, 1), 1), Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(SiebenAnschlussklemmeGesetztMit24Strang), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Multi-Freischalter variant: Freischalter(1, 1) with count 2, one per terminal, on top of
    ''' YStecker 24 and Modulverteiler 2.
    ''' </summary>
    Public Shared VerschaltungMitMV1und48StraengenUndYStUndZweiDCF As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 24), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(3, False), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 2), Nothing, 1D, 0.0, _
        New Galnelio.Stufe.Freischalter(New PVscout.Artikel.Freischalter(1, 1), 2), Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(ZweiAnschlussklemmeGesetztMit24Strang), 0D, 0D, 0D, False)
    ''' <summary>
    ''' Freischalter(1, 1) with count 3 over three terminals of 24.
    ''' </summary>
    Public Shared VerschaltungMitMV1und72StraengenUndYStUndDreiDCF As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 36), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(3, True), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 3), Nothing, 1D, 0.0, _
        New Galnelio.Stufe.Freischalter(New PVscout.Artikel.Freischalter(1, 1), 3), Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(DreiAnschlussklemmeGesetztMit24Strang), 0D, 0D, 0D, False)
    ''' <summary>
    ''' Freischalter(1, 1) with count 4 over four terminals of 24.
    ''' </summary>
    Public Shared VerschaltungMitMV1und96StraengenUndYStUndVierDCF As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 48), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(4, False), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 4), Nothing, 1D, 0.0, _
        New Galnelio.Stufe.Freischalter(New PVscout.Artikel.Freischalter(1, 1), 4), Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(VierAnschlussklemmeGesetztMit24Strang), 0D, 0D, 0D, False)
    ''' <summary>
    ''' Freischalter(1, 1) with count 5 over five terminals of 24.
    ''' </summary>
    Public Shared VerschaltungMitMV1und120StraengenUndYStUndFuenfnDCF As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 60), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(5, False), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 5), Nothing, 1D, 0.0, _
        New Galnelio.Stufe.Freischalter(New PVscout.Artikel.Freischalter(1, 1), 5), Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(FuenfAnschlussklemmeGesetztMit24Strang), 0D, 0D, 0D, False)
    ''' <summary>
    ''' Freischalter(1, 1) with count 6 over six terminals of 24.
    ''' </summary>
    Public Shared VerschaltungMitMV1und144StraengenUndYStUndSechsDCF As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 72), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(6, False), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 6), Nothing, 1D, 0.0, _
        New Galnelio.Stufe.Freischalter(New PVscout.Artikel.Freischalter(1, 1), 6), Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(SechsAnschlussklemmeGesetztMit24Strang), 0D, 0D, 0D, False)
    ''' <summary>
    ''' As with the single-Freischalter 168 fixture, the name omits YSt while the code passes
    ''' YStecker 84. Here the Freischalter count is 7.
    ''' </summary>
    Public Shared VerschaltungMitMV1und168StraengenUndSiebenDCF As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        New Galnelio.Stufe.YStecker(New Galnelio.Artikel.Verbindung, New Galnelio.Artikel.Verbindung, 84), _
        New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(8, False), Nothing, _
        New Galnelio.Stufe.Modulverteiler(New PVscout.Artikel.Modulverteiler(12, True), 7), Nothing, 1D, 0.0, _
        New Galnelio.Stufe.Freischalter(New PVscout.Artikel.Freischalter(1, 1), 7), Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(SiebenAnschlussklemmeGesetztMit24Strang), 0D, 0D, 0D, False)

#End Region

#Region " Verschaltung mit Freischalter "
    ''' <summary>
    ''' One terminal with second argument 3, used only by the single-Freischalter fixture below.
    ''' </summary>
    Private Shared EineAnschlussklemmeGesetztMit3Stranegen() As Datentypen.Anschlussklemme = _
    {New Datentypen.Anschlussklemme(12, 3, 0)}

    ''' <summary>
    ''' A single Freischalter(3, 1) stage and no other stage. Here the Freischalter's first argument
    ''' matches the terminal's 3, not the terminal count of 1. The inverter gets 3 with False,
    ''' although one terminal elsewhere pairs with True.
    ''' </summary>
    Public Shared VerschaltungmitEinenFreischalter As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        Nothing, New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(3, False), Nothing, _
        Nothing, Nothing, 1D, 0.0, _
        New Galnelio.Stufe.Freischalter(New PVscout.Artikel.Freischalter(3, 1), 1), Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(EineAnschlussklemmeGesetztMit3Stranegen), 0D, 0D, 0D, False)

    ''' <summary>
    ''' Freischalter(1, 1) with count 3 over DreiAnschlussklemmeGesetztMit1Strang from the standard
    ''' region. Three terminals of 1 give the same total of 3 as the single terminal of 3 above, and
    ''' 1×3 equals the 3×1 used there. That array is declared far above, which keeps it initialized
    ''' before this field.
    ''' </summary>
    Public Shared VerschaltungmitDreiFreischalter As Galnelio.Verschaltung = New Galnelio.Verschaltung( _
        Nothing, New Galnelio.Artikel.PVModul, New PVscout.Artikel.Wechselrichter(3, False), Nothing, _
        Nothing, Nothing, 1D, 0.0, _
        New Galnelio.Stufe.Freischalter(New PVscout.Artikel.Freischalter(1, 1), 3), Nothing, Nothing, Nothing, _
        New Datentypen.Anschlussklemmenliste(DreiAnschlussklemmeGesetztMit1Strang), 0D, 0D, 0D, False)

#End Region

End Class
