' Models a family of PV mounting systems built from hooks, rails and clamps: it stores the chosen
' hook, module, wind and snow loads, roof pitch, fastening kind and rail type, and derives sizes,
' spacings and a bill of materials from them. getStueckliste reads the roof drawing's demand list,
' counts hooks, rails, joint clamps, end and middle clamps and cross connectors, and looks each
' article up in ModDatenbankWelvinex. getSchienen cuts each rail run into stock bars, and
' getAnzahlSchienenAusReststuecken packs the leftover pieces into extra bars.
' ReadXml/ReadXmlSelect and WriteXml round-trip the stored values through the same element names.
' Placement, spacing limits, field sizes and deep copy are left to derived classes.
Option Explicit On
Option Strict On

Imports System.Xml.Serialization
Imports System.Xml
Imports System.Xml.Schema
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Typ
Imports Galnelio.Dachzeichnung
Imports Galnelio.Artikel
Imports Galnelio.Helper
Imports welvinex.Typ
Imports welvinex.Artikel
Imports Galnelio.Interface.BillOfMaterials
Imports Galnelio.Stueckliste
Imports Galnelio.Statik
Imports Galnelio

Namespace PVscout.Gestellsystem.welvinex
    ''' <summary>
    ''' </summary>
    ''' <remarks></remarks>
    Public MustInherit Class BasisGestellWelvinex
        Implements IGestellsystem, IEquatable(Of Object)
        ' Article keys of the 3000 mm rail, the cross connector and the brackets; each holds its own name.
        Private Const cID_SCHIENE_3000 As String = "cID_SCHIENE_3000"
        ''' <summary>
        ''' Database key for the cross connector, counted once per rail intersection in
        ''' getStueckliste.
        ''' </summary>
        Private Const cARTIKEL_KREUZVERBINDER_WELVINEX As String = "cARTIKEL_KREUZVERBINDER_WELVINEX"
        ''' <summary>
        ''' Database key for the rail clamp article that getSchienen adds once per call, counted per
        ''' stock-bar joint.
        ''' </summary>
        Private Const cARTIKEL_KLAMMERN_WELVINEX As String = "cARTIKEL_KLAMMERN_WELVINEX"

        ''' <summary>
        ''' Leeres Gestellsystem, wie es das Einlesen aus XML anlegt.
        ''' </summary>
        Protected Sub New()
        End Sub


#Region "Konstanten"
        ''' <summary>
        ''' Element names shared by ReadXmlSelect and WriteXml; renaming one means saved files with
        ''' the old name are no longer read into that value.
        ''' </summary>
        Protected Const c_XML_ELEMENT_BEFESTIGUNGSMITTEL = "Befestigungsmittel"
        Protected Const c_XML_ELEMENT_MODUL = "Modul"
        Protected Const c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2 = "Winddruck_kN_pro_m2"
        Protected Const c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2 = "SchneelastAmBoden_kN_pro_m2"
        Protected Const c_XML_ELEMENT_NEIGUNG_GRAD = "Neigung_Grad"
        Protected Const c_XML_ELEMENT_SCHIENENTYP = "Schienentyp"
        Protected Const c_XML_ELEMENT_BEFESTIGUNGSART = "Befestigungsart"
        Protected Const c_XML_ATTRIBUT_TYP = "Typ"

        ''' <summary>
        ''' Returned as the hook footprint by Befestigungsmittelabmessung_m, 0.1 m by 0.1 m.
        ''' </summary>
        Protected Const c_BEFESTIGUNGSSMITTEL_BREITE_M As Decimal = 0.1D
        Protected Const c_BEFESTIGUNGSSMITTEL_HOEHE_M As Decimal = 0.1D
        ''' <summary>
        ''' Single minimum hook spacing returned for both the horizontal and the vertical direction.
        ''' </summary>
        Private Const c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M As Decimal = 0.33D

#End Region 'Konstanten

#Region "Klassenvariablen"

        ''' <summary>
        ''' Stays Nothing after the protected constructor until ReadXml or the setter fills it;
        ''' getStueckliste and getHakenProQm then skip the hook.
        ''' </summary>
        Private m_Befestigungsmittel As Global.welvinex.Artikel.Haken   ' Dieses Befestigungsmittel wird für das Gestellsystem verwendet.
        ''' <summary>
        ''' Drives every module dimension and the clamp choice; when Nothing, the sizes come out as
        ''' zero and no clamps are found.
        ''' </summary>
        Private m_Modul As Galnelio.Artikel.PVModul              ' Dieses Modul wird mit dem Gestellsystem montiert.

        ''' <summary>
        ''' Wind load, snow load and pitch are the inputs for the hook table lookup in getHakenProQm
        ''' and take part in Equals.
        ''' </summary>
        Private m_Winddruck_kN_pro_m2 As Decimal
        Private m_SchneelastAmBoden_kN_pro_m2 As Decimal
        Private m_Dachneigung_Grad As Decimal

        ''' <summary>
        ''' Matched against each middle clamp's Befestigungsart in getMittelKlemme; end clamps
        ''' ignore it.
        ''' </summary>
        Private m_BefestigungsArt As Global.welvinex.Typ.Befestigungsart
        ''' <summary>
        ''' When Nothing, getSchienen returns 0 and adds no clamp entry.
        ''' </summary>
        Private m_SchienenTyp As Global.welvinex.Typ.Schienentyp

#End Region 'Klassenvariablen

#Region "Eigenschaften"
        Public Overloads Property Befestigungsmittel As Global.welvinex.Artikel.Haken
            Get
                Return m_Befestigungsmittel
            End Get
            Set(value As Global.welvinex.Artikel.Haken)
                m_Befestigungsmittel = value
            End Set
        End Property

        Overloads Property Modul As Galnelio.Artikel.PVModul
            Get
                Return m_Modul
            End Get
            Set(value As Galnelio.Artikel.PVModul)
                m_Modul = value
            End Set
        End Property

        ''' <summary>
        ''' Übernimmt das für das Dach gewählte Modul in das Gestellsystem.
        ''' </summary>
        Public Sub setzePVModulNamen(ByVal p_PVModul As Galnelio.Artikel.PVModul)
            ' Replaces the whole module object, so the dimensions and clamp lookups below follow
            ' the new module at once.
            Me.Modul = p_PVModul
        End Sub

        Public Overloads Property Winddruck_kN_pro_m2 As Decimal
            Get
                Return m_Winddruck_kN_pro_m2
            End Get
            Set(value As Decimal)
                m_Winddruck_kN_pro_m2 = value
            End Set
        End Property

        Public Overloads Property SchneelastAmBoden_kN_pro_m2 As Decimal
            Get
                Return m_SchneelastAmBoden_kN_pro_m2
            End Get
            Set(value As Decimal)
                m_SchneelastAmBoden_kN_pro_m2 = value
            End Set
        End Property

        Public Overloads Property Dachneigung_Grad As Decimal
            Get
                Return m_Dachneigung_Grad
            End Get
            Set(value As Decimal)
                m_Dachneigung_Grad = value
            End Set
        End Property

        Public Overloads Property BefestigungsArt As Global.welvinex.Typ.Befestigungsart
            Get
                Return m_BefestigungsArt
            End Get
            Set(value As Global.welvinex.Typ.Befestigungsart)
                m_BefestigungsArt = value
            End Set
        End Property

        Public Overloads Property SchienenTyp As Global.welvinex.Typ.Schienentyp
            Get
                Return m_SchienenTyp
            End Get
            Set(value As Global.welvinex.Typ.Schienentyp)
                m_SchienenTyp = value
            End Set
        End Property

        ''' <summary> Abstand von Modulspitze zu Modulspitze. Dabei ist es egal, ob die Module hochkant oder quer platziert sind. In der Regel ist das der vertikale Abstand zwischen den Modulreihen.        
        Public Overridable ReadOnly Property AbstandModulspitzeZuModulspitze(p_Hochkant As Boolean) As Decimal _
            Implements IGestellsystem.AbstandModulspitzeZuModulspitze
            Get
                ' Uses the effective height, so a 1700 x 1000 mm module gives 1.7 m upright and
                ' 1.0 m crosswise.
                Return CDec(Me.ModulAbmessungEffektiv_m(p_Hochkant).Height)
            End Get
        End Property

        ''' <summary> Aufständerungswinkel der Module gegenüber der Dacheindeckung, wird aber hier nicht verwendet.        
        Public Overridable ReadOnly Property Aufstaenderungswinkel_Grad As Decimal Implements IGestellsystem.Aufstaenderungswinkel_Grad
            Get
                ' The base system lays modules flat on the roof; derived classes may override this
                ' to tilt them.
                Return Decimal.Zero
            End Get
        End Property

        ''' <summary>
        ''' Die Neigung der Module gegen das Dach: der Aufständerungswinkel des Gestellsystems.
        ''' </summary>
        Public ReadOnly Property NeigungWinkel_Grad As Integer Implements Galnelio.Interface.Gestellsystem.IGestellsystem.NeigungWinkel_Grad
            Get
                ' Follows any override of Aufstaenderungswinkel_Grad, truncated to whole degrees
                ' by CInt rounding.
                Return CInt(Me.Aufstaenderungswinkel_Grad)
            End Get
        End Property

        ''' <summary>
        ''' Die Länge des geneigten Moduls in mm (hochkant), aus der die Dachzeichnung die senkrechte Höhe der Module bestimmt.
        ''' </summary>
        Public ReadOnly Property GesamtHoehe_mm As Double Implements Galnelio.Interface.Gestellsystem.IGestellsystem.GesamtHoehe_mm
            Get
                ' Without a module there is no height to report, so the drawing gets 0.
                If Me.Modul Is Nothing Then Return 0
                ' Always takes the upright length whatever the mounting direction, e.g. Laenge_mm
                ' 1700 gives 1700.
                Return CDbl(Me.getModulHoehe_m(True)) * 1000
            End Get
        End Property

        ''' <summary> Es muss ein Mindestabstand der Befestigungsmittel von 33 cm eingehalten werden. Dabei ist egal ob quer oder hochkant montiert wird.        
        ReadOnly Property MindestBefestigungsmittelabstandHorizontal_m As Decimal Implements IGestellsystem.MindestBefestigungsmittelabstandHorizontal_m
            Get
                ' 0.33 m applies to both directions, so the two properties always agree.
                Return c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M
            End Get
        End Property

        ''' <summary> Es muss ein Mindestabstand der Befestigungsmittel von 33 cm eingehalten werden. Dabei ist egal ob quer oder hochkant montiert wird.        
        ReadOnly Property MindestBefestigungsmittelabstandVertikal_m As Decimal Implements IGestellsystem.MindestBefestigungsmittelabstandVertikal_m
            Get
                Return c_MINDEST_BEFESTIGUNGSMITTEL_ABSTAND_M
            End Get
        End Property

        ''' <summary> Im Gestellsystem hinterlegte Modul-Abmessung. 
        Public Overridable ReadOnly Property ModulAbmessungEffektiv_m(p_Hochkant As Boolean) As SizeF _
            Implements IGestellsystem.ModulAbmessungEffektiv_m
            Get
                ' Width and height come from the same orientation flag, so upright 1700 x 1000 mm
                ' gives (1.0, 1.7) and crosswise gives (1.7, 1.0), narrowed to Single.
                Return New SizeF(CSng(getModulBreite_m(p_Hochkant)), CSng(getModulHoehe_m(p_Hochkant)))
            End Get
        End Property

        ''' <summary> Abmessung der Befestigungsmittel.        
        Public Overridable ReadOnly Property Befestigungsmittelabmessung_m As SizeF _
            Implements IGestellsystem.Befestigungsmittelabmessung_m
            Get
                ' Fixed 0.1 m square, independent of the chosen hook article.
                Return New SizeF(CSng(BasisGestellWelvinex.c_BEFESTIGUNGSSMITTEL_BREITE_M), CSng(BasisGestellWelvinex.c_BEFESTIGUNGSSMITTEL_HOEHE_M))
            End Get
        End Property

#End Region 'Eigenschaften

#Region "Konstruktoren"
        ''' <summary>
        ''' Sets every stored value through the properties; the protected parameterless constructor
        ''' instead leaves all of them empty or zero for ReadXml to fill.
        ''' </summary>
        Sub New(p_Befestigungsmittel As Global.welvinex.Artikel.Haken, p_Modul As Galnelio.Artikel.PVModul, p_Winddruck_kN_pro_m2 As Decimal,
                p_SchneelastAmBoden_kN_pro_m2 As Decimal, p_Dachneigung_Grad As Decimal,
                p_BefestigungsArt As Global.welvinex.Typ.Befestigungsart, p_SchienenTyp As Global.welvinex.Typ.Schienentyp)
            Me.Befestigungsmittel = p_Befestigungsmittel
            Me.Modul = p_Modul
            Me.Winddruck_kN_pro_m2 = p_Winddruck_kN_pro_m2
            Me.SchneelastAmBoden_kN_pro_m2 = p_SchneelastAmBoden_kN_pro_m2
            Me.Dachneigung_Grad = p_Dachneigung_Grad
            Me.BefestigungsArt = p_BefestigungsArt
            Me.SchienenTyp = p_SchienenTyp

        End Sub
#End Region 'Konstruktoren

#Region "Getter und Setter"
        '
        ' gibt die Modulhöhe (Länge) unter Berücksichtigung der Ausrichtung zurück
        '
        ''' <summary>
        ''' Modul-Höhe in Meter
        ''' </summary>
        ''' <param name="p_Hochkant">Hochkant (=True), Quer (=Flase)</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Overridable Function getModulHoehe_m(p_Hochkant As Boolean) As Decimal
            ' Upright mounting makes the module's length the height; crosswise makes its width the
            ' height. Without a module both directions give zero.
            If Not Modul Is Nothing Then
                If p_Hochkant = True Then
                    Return Modul.Laenge_mm / 1000
                Else
                    Return Modul.Breite_mm / 1000
                End If
            Else
                Return Decimal.Zero
            End If
        End Function

        '
        ' gibt die Modulbreite unter Berücksichtigung der Ausrichtung zurück
        '
        ''' <summary>
        ''' Modul-Breite in Meter
        ''' </summary>
        ''' <param name="p_Hochkant">Hochkant (=True), Quer (=Flase)</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Overridable Function getModulBreite_m(p_Hochkant As Boolean) As Decimal
            ' Mirror of getModulHoehe_m: upright uses Breite_mm, crosswise uses Laenge_mm, so
            ' width and height always swap together.
            If Not Modul Is Nothing Then
                If p_Hochkant = True Then
                    Return Modul.Breite_mm / 1000
                Else
                    Return Modul.Laenge_mm / 1000
                End If
            Else
                Return Decimal.Zero
            End If
        End Function


        '
        ' Returns the needed materials
        '
        ''' <summary>
        ''' create bill of materials
        ''' </summary>
        ''' <param name="p_Dachzeichung">IDachzeichnung</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Function getStueckliste(p_Dachzeichung As Object) As List(Of IBillOfMaterialsItem) Implements IGestellsystem.getStueckliste
            ' The argument must be a Galnelio.Dachzeichnung.Data.Dachzeichnung, otherwise the
            ' DirectCast throws; a drawing without a demand list yields an empty list.
            Dim liste As New List(Of IBillOfMaterialsItem)
            Dim dzVerbinderListe As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe
            Dim dz As Galnelio.Dachzeichnung.Data.Dachzeichnung = DirectCast(p_Dachzeichung, Galnelio.Dachzeichnung.Data.Dachzeichnung)
            dzVerbinderListe = dz.BedarfsListe
            If dzVerbinderListe Is Nothing Then
                Return liste
            End If
            ' Gestellstueckliste
            Dim aktArtikel As Galnelio.Artikel.Artikel = Nothing
            ' When the stored hook count differs from the hooks currently set in the drawing, the
            ' live count wins, so stale demand lists do not under- or over-count hooks.
            Dim anzahl As Double = 0.0
            'erst pruefen ob alle aktuellen Hakenpositionen auch in der Bedarfsliste vorhanden sind
            If dzVerbinderListe.AnzahlBefestigungsmittel_St <> dz.getAnzahlGesetzterHaken() Then
                anzahl = dz.getAnzahlGesetzterHaken()
            Else
                anzahl = dzVerbinderListe.AnzahlBefestigungsmittel_St
            End If
            ' No hook line is added when there are no hooks or no hook article is chosen.
            If anzahl > 0 AndAlso Not Me.Befestigungsmittel Is Nothing Then
                liste.Add(New BillOfMaterialsItem(-1, CDec(anzahl), Decimal.One, Me.Befestigungsmittel, dz.ID))
            End If
            ' Each getSchienen call also appends its own clamp entry to liste, so crosswise and
            ' base rails can each contribute one clamp line.
            Dim totalRailCount As Integer = 0
            totalRailCount += getSchienen(liste, dzVerbinderListe.ListeQuerMontageSchienen, Me.SchienenTyp, dz.ID)
            totalRailCount += getSchienen(liste, dzVerbinderListe.ListeGrundMontageSchienen, Me.SchienenTyp, dz.ID)
            aktArtikel = ModDatenbankWelvinex.getDatabaseSchieneWelvinex(cID_SCHIENE_3000)
            ' The stock rail line is always added, even when the rail count is zero; its two
            ' quantities are 1 and totalRailCount times 6.
            liste.Add(New BillOfMaterialsItem(-1, 1, totalRailCount * 6, aktArtikel, dz.ID))

            ' End and middle clamps are only listed when their count is positive and a clamp
            ' fitting the module's frame and thickness exists.
            Dim anzahlEndklemmen As Integer = dzVerbinderListe.AnzahlEndklemmen_St
            Dim anzahlMittelklemmen As Integer = dzVerbinderListe.AnzahlMittelklemmen_St

            If anzahlEndklemmen > 0 Then
                Dim klammer As Galnelio.Artikel.Artikel = getEndKlemme(Me.Modul)
                If Not klammer Is Nothing Then
                    liste.Add(New BillOfMaterialsItem(-1, CDec(anzahlEndklemmen), Decimal.One, klammer, dz.ID))
                End If
            End If

            If anzahlMittelklemmen > 0 Then
                Dim klammer As Galnelio.Artikel.Artikel = getMittelKlemme(Me.Modul)
                If Not klammer Is Nothing Then
                    liste.Add(New BillOfMaterialsItem(-1, CDec(anzahlMittelklemmen), Decimal.One, klammer, dz.ID))
                End If
            End If

            ' Cross connectors are counted from the rail intersections in the demand list and
            ' skipped when the article is missing from the database.
            aktArtikel = ModDatenbankWelvinex.getDatabaseUnterkonstruktionWelvinex(cARTIKEL_KREUZVERBINDER_WELVINEX)
            If Not aktArtikel Is Nothing Then
                liste.Add(New BillOfMaterialsItem(-1, CDec(dzVerbinderListe.AnzahlDerSchnittpunkteDerSchienen), Decimal.One, aktArtikel, dz.ID))
            End If
            Return liste
        End Function

        ''' <summary>
        ''' Ermitteln der Anzahl der benötigten Schienen
        ''' </summary>
        ''' <param name="r_Bill"> Zu erstellender Bill</param>
        ''' <param name="p_Schienen">Liste der verwendeten Schienen</param>
        ''' <param name="p_DachID">Dachzeichnung ID</param>
        ''' <returns>Anzahl benötigte Schienen</returns>
        ''' <remarks></remarks>
        Protected Function getSchienen(ByRef r_Bill As List(Of IBillOfMaterialsItem),
                                                 p_Schienen As List(Of Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem),
                                                 p_aktuellerSchienentyp As Global.welvinex.Typ.Schienentyp,
                                                 p_DachID As Integer) As Integer
            ' Returns 0 without touching r_Bill when no rail type is set or there are no rails to
            ' cut.
            If p_aktuellerSchienentyp Is Nothing Then Return 0
            If r_Bill Is Nothing OrElse p_Schienen Is Nothing OrElse p_Schienen.Count = 0 Then Return 0

            Dim anzklemmen As Integer = 0
            Dim unterkonstruktion As String = cARTIKEL_KLAMMERN_WELVINEX
            '1. Schienen besorgen
            Dim listSchiene As New List(Of Global.welvinex.Artikel.Schiene)
            ' Only the 3000 rail article is ever offered, so listSchiene holds exactly one entry
            ' and its length sets the stock length.
            listSchiene.Add(ModDatenbankWelvinex.getDatabaseSchieneWelvinex(cID_SCHIENE_3000))
            Dim totalLagerCount As Integer = 0
            If listSchiene.Count > 0 Then
                Dim usedSchiene As Global.welvinex.Artikel.Schiene = listSchiene(0)
                Dim restLaengen As New List(Of Decimal) 'hier werden alle Reste uebergeben, aus denen weitere kleinere Schienen produziert werden koennen
                ' Stock length in metres, e.g. SchienenLaenge_mm 3000 gives 3.0.
                Dim lv_LagerLaengeSchiene As Double = usedSchiene.SchienenLaenge_mm / 1000.0
                For Each scneisp As Galnelio.Dachzeichnung.BedarfsListe.BedarfslisteItem In p_Schienen
                    Dim totalLaengeR As Integer = 0
                    ' Each of the scneisp.Anzahl passes cuts the same length, so every rail of one
                    ' item adds the same bar count, rest and clamp count.
                    For SchAnzahl As Integer = scneisp.Anzahl To 1 Step -1
                        Dim lv_nutzbareRechnerischeSchienenLaenge As Double = CDbl(scneisp.Verpackungseinheit / 1000.0D)
                        ' Whole stock bars per rail: a 7.5 m rail with 3.0 m bars gives floor(2.5)
                        ' = 2 bars and a rest of 1.5 m.
                        Dim anzSch As Integer = CInt(Math.Floor(lv_nutzbareRechnerischeSchienenLaenge / lv_LagerLaengeSchiene))
                        Dim rest As Decimal = CDec(lv_nutzbareRechnerischeSchienenLaenge - ((anzSch) * lv_LagerLaengeSchiene))
                        ' With a rest, the 2 whole bars plus the rest piece need 2 joint clamps;
                        ' without one, e.g. 6.0 m from two 3.0 m bars, only 1 joint is needed. A
                        ' rail shorter than one bar, e.g. 2.0 m, adds 0 bars, 0 clamps and a 2.0 m
                        ' rest.
                        If rest > 0 Then
                            restLaengen.Add(rest)
                            anzklemmen += anzSch
                        Else
                            anzklemmen += (anzSch - 1) 'hier muss ein Stück abgezogen werden, da der Rest auf der Schiene eine Klammer für eine Schiene braucht.
                        End If
                        totalLaengeR += anzSch
                    Next 'Packungsmenge
                    ' Whole bars of all items are summed first; bars for the rest pieces are added
                    ' once after the loop.
                    totalLagerCount += totalLaengeR

                Next 'Schiene
                'Jetzt die Reste durchgehen (restlaengen)
                Dim addSchienen As Integer = getAnzahlSchienenAusReststuecken(CDec(lv_LagerLaengeSchiene), restLaengen)
                totalLagerCount += addSchienen
                Dim klammer As Global.welvinex.Artikel.Unterkonstruktion = ModDatenbankWelvinex.getDatabaseUnterkonstruktionWelvinex(unterkonstruktion)
                If klammer IsNot Nothing Then
                    ' One clamp line per call, carrying the joint count summed over all rails
                    ' passed in.
                    r_Bill.Add(New BillOfMaterialsItem(-1, CDec(anzklemmen), Decimal.One, klammer, p_DachID))
                End If
            End If
            ' Returns whole stock bars plus bars needed for the rests, e.g. two 7.5 m rails give 2
            ' + 2 = 4 bars and rests 1.5, 1.5, which fill one more bar, so 5.
            Return totalLagerCount

        End Function
        ''' <summary>
        ''' Anzahl der Schienen berechnen,
        ''' </summary>
        ''' <param name="stangenlaenge_m"></param>
        ''' <param name="restlaengen"></param>
        ''' <returns></returns>
        ''' <remarks>Wenn mehrere Reste zusammen nicht größer als Stangenlänge sind, dann gehen sie in eine Schiene, d. h. es wird nicht mehr als in eine Schiene zusammengefasst</remarks>
        Protected Function getAnzahlSchienenAusReststuecken(stangenlaenge_m As Decimal, restlaengen As List(Of Decimal)) As Integer
            Dim anz As Integer = 0  ' Anzahl gebrauchten Schine zwecks forhandensein Restlänge 
            ' Works on a copy so the caller's rest list is left unchanged.
            Dim tmpLaengen As New List(Of Decimal)(restlaengen)
            Do While tmpLaengen.Count <> 0

                ' A single remaining rest always costs one full bar.
                If tmpLaengen.Count = 1 Then ' Nur ein Rest da, also verbrauche den
                    anz += 1
                    tmpLaengen.RemoveAt(0)

                Else

                    Dim useIndex As New List(Of Integer)
                    ' First-fit packing: the first rest opens a bar and each later rest joins it
                    ' if the sum stays within the bar length. With 3.0 m and rests 1.5, 2.0, 1.2,
                    ' 0.5 the first bar takes 1.5 and 1.2 (2.7), skipping 2.0 and 0.5; the second
                    ' takes 2.0 and 0.5; result 2.
                    Dim summeKleinerRest As Decimal = tmpLaengen.Item(0)
                    useIndex.Add(0)
                    'jetzt die erste und alle weiteren Laengen addieren, solange die Stangenlänge nicht überschritten wird.
                    For i As Integer = 1 To tmpLaengen.Count - 1
                        If summeKleinerRest + tmpLaengen.Item(i) <= stangenlaenge_m Then
                            summeKleinerRest += tmpLaengen.Item(i)
                            useIndex.Add(i)
                        End If
                    Next
                    ' Every pass consumes at least index 0, so the loop always ends.
                    anz += 1
                    ' Removing from the highest index down keeps the lower stored indices valid
                    ' while the list shrinks.
                    For i As Integer = useIndex.Count - 1 To 0 Step -1
                        tmpLaengen.RemoveAt(useIndex.Item(i))
                    Next
                End If

            Loop

            Return anz
        End Function

        ''' <summary>
        ''' Gibt den Faktor der benötigten Haken pro Quadratmeter zurück.
        ''' </summary>
        ''' <returns>Haken pro Quadratmeter</returns>
        ''' <remarks></remarks>
        Public Function getHakenProQm() As Decimal
            ' Stays 0 when no hook is chosen or its static table is missing or empty, so callers
            ' see 0 hooks per square metre instead of an error.
            Dim faktor As Double = 0.0
            If Me.Befestigungsmittel IsNot Nothing Then
                If Me.Befestigungsmittel.StatikWerteTabelle IsNot Nothing Then
                    If Me.Befestigungsmittel.StatikWerteTabelle.Werte IsNot Nothing AndAlso Me.Befestigungsmittel.StatikWerteTabelle.Werte.Count > 0 Then
                        ' Looks the factor up by roof pitch, upright module height, wind load and
                        ' snow load in the hook's own table.
                        faktor = CDbl(Me.Befestigungsmittel.StatikWerteTabelle.getTabellenwert(Me.Dachneigung_Grad, Me.getModulHoehe_m(True), Me.Winddruck_kN_pro_m2, Me.SchneelastAmBoden_kN_pro_m2))
                    End If
                End If
            End If
            Return CDec(faktor)

        End Function


        ''' <summary>
        ''' check for mittel- and endklemmen
        ''' </summary>
        ''' <returns>Mittel- und Endklemme = true, false sonst</returns>
        ''' <remarks></remarks>
        Public Function gibtEsMittelUndEndKlemmen() As Boolean
            ' Both lookups use the current module, so a frameless or missing module, or no clamp
            ' for its thickness, gives False.
            If Me.getEndKlemme(Me.Modul) IsNot Nothing AndAlso Me.getMittelKlemme(Me.Modul) IsNot Nothing Then
                Return True
            End If
            Return False

        End Function

        ''' <summary>
        ''' Die richtige Klemme für minimale Modulhoehe rausfinden
        ''' </summary>
        ''' <returns></returns>
        Public Function getEndKlemme(p_PVModul As Galnelio.Artikel.PVModul) As Global.welvinex.Artikel.Klemme
            If p_PVModul Is Nothing Then Return Nothing
            ' Returns the first end clamp in database order whose thickness range admits the
            ' module; order in the clamp database therefore decides ties.
            For Each k As Global.welvinex.Artikel.Klemme In ModDatenbankWelvinex.getDatabaseKlemmenWelvinex()
                If p_PVModul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN Then
                    If Galnelio.Typ.KlemmenArt.Equals(k.KlemmenArt, Galnelio.Typ.KlemmenArt.ENDKLEMME) Then
                        If between(k.MinModulDicke_mm, k.MaxModulDicke_mm, p_PVModul.Dicke_mm) Then
                            Return k
                        End If
                    End If
                ElseIf p_PVModul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMENLOS Then
                    ' A frameless module ends the search at the first clamp with Nothing; other
                    ' frame kinds not tested here keep looping and also end with Nothing.
                    Return Nothing
                End If
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' die richtige Klemme für minimale Modulhoehe rausfinden
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function getMittelKlemme(p_PVModul As Galnelio.Artikel.PVModul) As Global.welvinex.Artikel.Klemme
            If p_PVModul Is Nothing Then Return Nothing
            ' Same search as getEndKlemme, but a middle clamp must also match this system's
            ' Befestigungsart, so changing BefestigungsArt can change or remove the middle clamp.
            For Each k As Global.welvinex.Artikel.Klemme In ModDatenbankWelvinex.getDatabaseKlemmenWelvinex()
                If p_PVModul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN Then
                    If Galnelio.Typ.KlemmenArt.Equals(k.KlemmenArt, Galnelio.Typ.KlemmenArt.MITTELKLEMME) Then
                        If between(k.MinModulDicke_mm, k.MaxModulDicke_mm, p_PVModul.Dicke_mm) Then
                            If Global.welvinex.Typ.Befestigungsart.Equals(k.Befestigungsart, Me.BefestigungsArt) Then
                                Return k
                            End If
                        End If
                    End If
                ElseIf p_PVModul.ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMENLOS Then
                    Return Nothing
                End If
            Next
            Return Nothing
        End Function


        ''' <summary>
        ''' this method should return null no schema information is required
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            ' this method should return null no schema information is required
            Return Nothing
        End Function

        ''' <summary>
        ''' Deserializes this instance of a Gestellsystem from xml.
        ''' </summary>
        ''' <param name="reader">Deserialisierungs-Lesegerät</param>
        ''' <remarks>provided derived classes and contained entities implement IXmlSerializable.ReadXml too. 
        ''' Use reader.ReadInnerXml().Replace to change localisation specific seperator</remarks>
        Public Overridable Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            Dim elementName As String
            Try
                ' An empty element is consumed and leaves every value as it was, e.g. the zeros
                ' and Nothing from the protected constructor.
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                    Exit Sub
                End If

                ' Remembers the wrapper's name so the loop stops only at that element's own end
                ' tag, which also lets derived classes add their own child elements.
                elementName = reader.LocalName
                reader.ReadStartElement(elementName)

                Do Until reader.LocalName = elementName And reader.NodeType = XmlNodeType.EndElement  'do until EndElement to handle inheritance from this class
                    ' ReadXmlSelect returns True once it has consumed an element it knows; unknown
                    ' elements are stepped over with Read.
                    If reader.NodeType = XmlNodeType.Element Then
                        If Not ReadXmlSelect(reader) Then
                            reader.Read()
                        End If
                    Else
                        ' Reaching the end of the stream leaves without reading the end tag.
                        If Not reader.Read() Then Exit Sub
                    End If
                Loop

                ' Any exception, including the InvalidCastException from ReadXmlSelect, ends
                ' reading here and is only written to the console, keeping the values read so far.
                reader.ReadEndElement()
            Catch ex As Exception
                Console.WriteLine(ex.Message & vbCrLf & ex.StackTrace)
            End Try
        End Sub

        ''' <summary>
        ''' Overridable so derived classes can handle their own elements first and fall back to this
        ''' base for the shared ones, returning False for names nobody knows.
        ''' </summary>
        Public Overridable Function ReadXmlSelect(p_reader As XmlReader) As Boolean

            ' BasisKlasse
            Select Case p_reader.LocalName
                Case BasisGestellWelvinex.c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2
                    ' Commas are turned into dots because XmlConvert only accepts the invariant
                    ' decimal point, e.g. "0,65" is read as 0.65.
                    Me.Winddruck_kN_pro_m2 = XmlConvert.ToDecimal(p_reader.ReadElementString().Replace(",", "."))
                Case BasisGestellWelvinex.c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2
                    Me.SchneelastAmBoden_kN_pro_m2 = XmlConvert.ToDecimal(p_reader.ReadElementString().Replace(",", "."))
                Case BasisGestellWelvinex.c_XML_ELEMENT_NEIGUNG_GRAD
                    Me.Dachneigung_Grad = XmlConvert.ToDecimal(p_reader.ReadElementString().Replace(",", "."))
                Case BasisGestellWelvinex.c_XML_ELEMENT_MODUL
                    Dim modulElement As Galnelio.Artikel.PVModul
                    Dim modulType As Type = GetType(Galnelio.Artikel.PVModul)
                    ' Always creates a plain PVModul with its parameterless constructor; the type
                    ' attribute written by WriteXml is not consulted here.
                    modulElement = CType(modulType.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Galnelio.Artikel.PVModul)
                    Me.Modul = modulElement
                    Me.Modul.ReadXml(p_reader)
                Case BasisGestellWelvinex.c_XML_ELEMENT_SCHIENENTYP
                    ' The rail type is rebuilt from the assembly-qualified type name stored as an
                    ' attribute, so derived rail types survive the round trip.
                    Dim typName As String = p_reader.GetAttribute(BasisKlasse.c_XML_ATTRIBUT_ASSEMBLYQUALIFIEDNAME)
                    Dim objectType As Type = If(typName Is Nothing, Nothing, Type.GetType(typName))
                    ' A missing or unresolvable type name skips the whole element and keeps the
                    ' previous rail type.
                    If objectType Is Nothing Then
                        Trace.TraceError("Ungültiger Typname für den Schienentyp im GestellsystemWelvinex: " & typName & ".")
                        p_reader.Skip()
                        Return True
                    ElseIf Not GetType(Global.welvinex.Typ.Schienentyp).IsAssignableFrom(objectType) Then
                        Trace.TraceError("Ungültiger Typname für den Schienentyp im GestellsystemWelvinex: " & typName & ".")
                        Throw New InvalidCastException("Der Typ " & typName & " ist kein Schienentyp.")
                    End If
                    Dim neuerSchienentyp As Global.welvinex.Typ.Schienentyp
                    neuerSchienentyp = CType(objectType.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Global.welvinex.Typ.Schienentyp)
                    Me.SchienenTyp = neuerSchienentyp
                    Me.SchienenTyp.ReadXml(p_reader)
                Case BasisGestellWelvinex.c_XML_ELEMENT_BEFESTIGUNGSART
                    ' No type attribute is written for the fastening kind, so it is always read
                    ' back as the base Befestigungsart.
                    Me.BefestigungsArt = New Global.welvinex.Typ.Befestigungsart
                    Me.BefestigungsArt.ReadXml(p_reader)

                Case BasisGestellWelvinex.c_XML_ELEMENT_BEFESTIGUNGSMITTEL

                    ' Same type-name handling as the rail type, here requiring a Haken or a type
                    ' derived from it.
                    Dim typName As String = p_reader.GetAttribute(BasisKlasse.c_XML_ATTRIBUT_ASSEMBLYQUALIFIEDNAME)
                    Dim objectType As Type = If(typName Is Nothing, Nothing, Type.GetType(typName))
                    If objectType Is Nothing Then
                        Trace.TraceError("Ungültiger Typname für die Typerzeugung im GestellsystemWelvinex in: " & typName & ".")
                        p_reader.Skip()
                        Return True
                    ElseIf Not GetType(Global.welvinex.Artikel.Haken).IsAssignableFrom(objectType) Then
                        Trace.TraceError("Ungültiger Typname für die Typerzeugung im GestellsystemWelvinex in: " & typName & ".")
                        Throw New InvalidCastException("Der Typ " & typName & " ist kein Haken.")
                    End If
                    Dim obj As Global.welvinex.Artikel.Haken = CType(objectType.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), Global.welvinex.Artikel.Haken)
                    Me.Befestigungsmittel = obj
                    Me.Befestigungsmittel.ReadXml(p_reader)

                Case Else
                    Return False
            End Select

            ' Every recognised element has been consumed by its own ReadXml or ReadElementString,
            ' so the caller must not advance the reader again.
            Return True ' Add or change
        End Function


        ''' <summary>
        ''' Serialisiert dieses Gestellsystem Instanz in XMl
        ''' </summary>
        ''' <param name="writer">Serialisierungs-Schreibgerät</param>
        ''' <remarks>diese Klasse implementiert IXmlSerializable. Deswegen muss derivierte Klasse ebenso IXmlSerializable haben.
        '''  Und die derivierte aufgelisteten Eigenschaften und referenzierte Entitäten implementieren IXmlSerializable auch. 
        ''' </remarks>
        Public Overridable Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            ' XmlConvert writes decimals with the invariant point, which ReadXmlSelect reads back
            ' directly.
            writer.WriteElementString(BasisGestellWelvinex.c_XML_ELEMENT_WINDDRUCK_KN_PRO_M2, XmlConvert.ToString(Me.Winddruck_kN_pro_m2))
            writer.WriteElementString(BasisGestellWelvinex.c_XML_ELEMENT_SCHNEELASTAMBODEN_KN_PRO_M2, XmlConvert.ToString(Me.SchneelastAmBoden_kN_pro_m2))
            writer.WriteElementString(BasisGestellWelvinex.c_XML_ELEMENT_NEIGUNG_GRAD, XmlConvert.ToString(Me.Dachneigung_Grad))
            ' Members that are Nothing are left out, so reading the file back leaves them at their
            ' prior values.
            If Me.Befestigungsmittel IsNot Nothing Then
                writer.WriteStartElement(BasisGestellWelvinex.c_XML_ELEMENT_BEFESTIGUNGSMITTEL)
                ' Stores the runtime type so ReadXmlSelect can recreate the same hook subclass.
                writer.WriteAttributeString(BasisKlasse.c_XML_ATTRIBUT_ASSEMBLYQUALIFIEDNAME, Me.Befestigungsmittel.GetType.AssemblyQualifiedName)
                Me.Befestigungsmittel.WriteXml(writer)
                writer.WriteEndElement()
            End If
            If Me.Modul IsNot Nothing Then
                writer.WriteStartElement(BasisGestellWelvinex.c_XML_ELEMENT_MODUL)
                writer.WriteAttributeString(BasisKlasse.c_XML_ATTRIBUT_ASSEMBLYQUALIFIEDNAME, Me.Modul.GetType.AssemblyQualifiedName)
                Me.Modul.WriteXml(writer)
                writer.WriteEndElement()
            End If
            If Me.SchienenTyp IsNot Nothing Then
                writer.WriteStartElement(c_XML_ELEMENT_SCHIENENTYP)
                writer.WriteAttributeString(BasisKlasse.c_XML_ATTRIBUT_ASSEMBLYQUALIFIEDNAME, Me.SchienenTyp.GetType.AssemblyQualifiedName)
                Me.SchienenTyp.WriteXml(writer)
                writer.WriteEndElement()
            End If
            ' Written without a type attribute, matching the plain Befestigungsart created on
            ' reading.
            If Me.BefestigungsArt IsNot Nothing Then
                writer.WriteStartElement(c_XML_ELEMENT_BEFESTIGUNGSART)
                Me.BefestigungsArt.WriteXml(writer)
                writer.WriteEndElement()
            End If

        End Sub
#End Region 'Getter und Setter

#Region "Überschreibungen"
        Public Overrides Function Equals(other As Object) As Boolean Implements IEquatable(Of Object).Equals
            ' Delegates to the shared overload so both call forms give the same answer.
            Return [Equals](Me, other)
        End Function

        Public Overloads Shared Function Equals(ByVal p1 As Object, _
                                               ByVal p2 As Object) As Boolean

            Dim b1 As BasisGestellWelvinex
            Dim b2 As BasisGestellWelvinex
            ' If p1 and p2 both null, then test reference equality.
            If p1 Is p2 Then Return True

            ' At this point, p1 is not null.
            If p1 Is Nothing Then Return False
            ' If p2 is null or classes not same type, not equal

            If p2 Is Nothing OrElse Not p1.GetType.Equals(p2.GetType) Then Return False

            If Not TypeOf p1 Is BasisGestellWelvinex Then Return True

            b1 = DirectCast(p1, BasisGestellWelvinex)
            b2 = DirectCast(p2, BasisGestellWelvinex)

            ' For hook and module, both Nothing counts as equal, exactly one Nothing as unequal,
            ' otherwise the articles' own comparison decides.
            If b1.Befestigungsmittel Is Nothing AndAlso b2.Befestigungsmittel IsNot Nothing Then Return False
            If b1.Befestigungsmittel IsNot Nothing Then
                If b2.Befestigungsmittel Is Nothing Then Return False
                If Not Galnelio.Artikel.Haken.Equals(b1.Befestigungsmittel, b2.Befestigungsmittel) Then Return False
            End If

            If b1.Modul Is Nothing AndAlso b2.Modul IsNot Nothing Then Return False
            If b1.Modul IsNot Nothing Then
                If b2.Modul Is Nothing Then Return False
                If Not b1.Modul.Equals(b2.Modul) Then Return False
            End If

            ' Compares only the values stored in this base class; fields added by derived classes
            ' are not included.
            If Decimal.Compare(b1.Winddruck_kN_pro_m2, b2.Winddruck_kN_pro_m2) <> 0 Then Return False
            If Decimal.Compare(b1.SchneelastAmBoden_kN_pro_m2, b2.SchneelastAmBoden_kN_pro_m2) <> 0 Then Return False
            If b1.BefestigungsArt <> b2.BefestigungsArt Then Return False
            If b1.SchienenTyp <> b2.SchienenTyp Then Return False

            Return Decimal.Compare(b1.Dachneigung_Grad, b2.Dachneigung_Grad) = 0
        End Function

#End Region 'Überschreibungen

#Region "Methoden"

        Public Overridable Function platziereModule(ByVal addModulparameter As Galnelio.Interface.Gestellsystem.addModuleParameter, ByRef roofElemente As Object) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.platziereModule
            ' The base system places no modules and reports failure; derived classes override
            ' this.
            Return False
        End Function

        Public Overridable Function addModul(ByVal p_richtung As Galnelio.Typ.Richtung, ByVal p_anZahlAnzubauenderModule As Integer, _
                                ByVal roofElemente As Object) As Boolean Implements Galnelio.Interface.Gestellsystem.IGestellsystem.addModul
            ' Adding modules is likewise left to derived classes; the base always returns False.
            Return False
        End Function

        ''' <summary>
        ''' Each derived system decides for a given roof construction whether upright and crosswise
        ''' mounting are possible.
        ''' </summary>
        Public MustOverride ReadOnly Property HochkantmontageMoeglich(p_Dachkonstruktion As Dachkonstruktion) As Boolean _
                                Implements IGestellsystem.HochkantmontageMoeglich

        Public MustOverride ReadOnly Property QuermontageMoeglich(p_Dachkonstruktion As Dachkonstruktion) As Boolean _
                                Implements IGestellsystem.QuermontageMoeglich

        ''' <summary> Horizontaler Abstand in Meter.        
        Public MustOverride ReadOnly Property HorizontalAbstand_m(p_Hochkant As Boolean) As Decimal Implements IGestellsystem.HorizontalAbstand_m

        ''' <summary> Vertikaler Abstand in Meter.        
        Public MustOverride ReadOnly Property VertikalAbstand_m(p_Hochkant As Boolean) As Decimal Implements IGestellsystem.VertikalAbstand_m

        ''' <summary> Gibt die maximale Größe des Moduls zurück. 
        Public MustOverride ReadOnly Property MaximaleFelddimension_m() As SizeF Implements IGestellsystem.MaximaleFelddimension_m
        ''' <summary> Gibt die minimale Größe des Moduls zurück. 
        Public MustOverride ReadOnly Property MinimaleFelddimension_m() As SizeF Implements IGestellsystem.MinimaleFelddimension_m
        ''' <summary> Gibt ein IModulfeld zurück, indem eine maximale Anzahl von Modulen platziert werden kann.
        Public MustOverride ReadOnly Property IModulfeld() As Galnelio.Interface.Gestellsystem.IModulfeld Implements IGestellsystem.IModulfeld
        ''' <summary> Sorgt dafür, dass eine tiefgehende Kopie dieses Objektes angelegt wird. 
        Public MustOverride Function Copy() As Object Implements IGestellsystem.Copy
#End Region 'Methoden
    End Class 'BasisGestellWelvinex
End Namespace 'PVscout.Gestellsystem.welvinex
