' Converts between roof-drawing data, project data and the Statik interfaces, and runs the load
' calculation on the result. Rails become profiles carrying only their length, and a profile can
' be laid back onto a clone of a base rail, resized and shifted along the rail's long axis. Roof
' drawing and project location are mapped into roof and location objects, which feed
' LastberechnungAllgemein to get snow ground load and wind pressure. Country and continent IDs are
' resolved to a CultureInfo by scanning a semicolon-separated resource, and each hit is kept in a
' shared cache keyed first by continent ID, then by land ID.
Imports System.Globalization


Namespace Galnelio
Public Class Konverter

    ''' <summary>
    ''' Backing field of the cache below; created on first access to Kontinent_Land_Culture and only
    ''' filled by getCultureInfoFromId.
    ''' </summary>
    Private Shared m_Kontinent_Land_Culture As Dictionary(Of String, Dictionary(Of String, CultureInfo))

    Private Shared ReadOnly Property Kontinent_Land_Culture As Dictionary(Of String, Dictionary(Of String, CultureInfo))
        Get
            If m_Kontinent_Land_Culture Is Nothing Then
                m_Kontinent_Land_Culture = New Dictionary(Of String, Dictionary(Of String, CultureInfo))
            End If
            Return m_Kontinent_Land_Culture
        End Get
    End Property

    ''' <summary>
    ''' Only SchienenLaenge_m is carried over into Laenge_m; position, size and corner points of the
    ''' rail are not part of the profile.
    ''' </summary>
    Public Shared Function konvertiereRailOderCrossrailZuIProfil(ByVal p_Rail As Galnelio.Dachzeichnung.Data.Rail) As Galnelio.Interface.Statik.IProfil

        Dim _rail As New Galnelio.Statik.Profil()

        _rail.Laenge_m = p_Rail.SchienenLaenge_m

        Return _rail

    End Function

    ''' <summary>
    ''' Produces one profile per item, in input order; an empty list gives an empty list.
    ''' </summary>
    Public Shared Function konvertiereListeRailOderCrossrailZuListeIProfil(ByVal p_listeRails As List(Of Galnelio.Dachzeichnung.Data.Item)) As List(Of Galnelio.Interface.Statik.IProfil)

        Dim listeRails As New List(Of Galnelio.Interface.Statik.IProfil)
        For Each rail As Galnelio.Dachzeichnung.Data.Item In p_listeRails
            listeRails.Add(konvertiereRailOderCrossrailZuIProfil(rail))
        Next
        Return listeRails

    End Function

    ''' <summary>
    ''' Works on a clone of the base rail: the rail is resized to the profile length along its long
    ''' axis, its start is shifted by the offset, and its corner points are moved to match. Height
    ''' greater than width means vertical; a square or wide rail counts as horizontal.
    ''' </summary>
    Public Shared Function konvertiereIProfilZuRailOderCrossrailVonGrundschiene(ByVal p_Grundschiene As Galnelio.Dachzeichnung.Data.Rail, ByVal p_Profil As Galnelio.Interface.Statik.IProfil, Optional ByVal p_versetzeXOderY As Single = 0) As Galnelio.Dachzeichnung.Data.Rail

        Dim _rail As New Galnelio.Dachzeichnung.Data.Rail

        Dim _negativerVersatz As Decimal = 0

        ' Example: an offset of -0.2 is stored as -0.2 and the offset becomes 0, so the start does
        ' not move and only the end point is pulled back by 0.2 further down.
        If p_versetzeXOderY < 0 Then
            'Ein negativer Versatz wird erst am Profilende berücksichtigt
            _negativerVersatz = CDec(p_versetzeXOderY)
            p_versetzeXOderY = 0
        End If

        Dim _liegtVertikal As Boolean = False

        Dim _neuesX As Double
        Dim _neuesY As Double

        Dim _neueGrundschiene As Galnelio.Dachzeichnung.Data.Rail = CType(p_Grundschiene.Clone(), Galnelio.Dachzeichnung.Data.Rail)

        ' The non-negative offset is added to Y for a vertical rail and to X otherwise.
        Dim p_Position As PointF = _neueGrundschiene.PositionInCM
        If _neueGrundschiene.RailSize.Height > _neueGrundschiene.RailSize.Width Then
            p_Position.Y += p_versetzeXOderY
        Else
            p_Position.X += p_versetzeXOderY
        End If
        _neueGrundschiene.PositionInCM = p_Position
        Dim _neueGrundschieneSize As SizeF = _neueGrundschiene.RailSize


        ' Same test as above; RailSize has not changed in between, so the two always agree.
        If _neueGrundschieneSize.Height > _neueGrundschieneSize.Width Then
            'Das heißt, Grundschiene liegt vertikal
            _liegtVertikal = True
        Else
            _liegtVertikal = False
        End If

        If _liegtVertikal Then
            ' Profile length is in metres and RailSize is in centimetres, e.g. 2.35 m gives 235.
            _neueGrundschiene.RailSize = New SizeF(_neueGrundschiene.RailSize.Width, CSng(p_Profil.Laenge_m * 100))
        Else
            _neueGrundschiene.RailSize = New SizeF(CSng(p_Profil.Laenge_m * 100), _neueGrundschiene.RailSize.Height)
        End If

        _rail = CType(_neueGrundschiene, Galnelio.Dachzeichnung.Data.Rail)

        ' Starting at MaxValue/MinValue lets the first corner point set all four bounds.
        Dim _minX As Double = Double.MaxValue
        Dim _maxX As Double = Double.MinValue
        Dim _minY As Double = Double.MaxValue
        Dim _maxY As Double = Double.MinValue

        ' Alle vier MIN und Max Werte finden
        For Each pointf As PointF In _rail.ListeEckpunkteVonLinksUnten_m

            If pointf.X < _minX Then
                _minX = pointf.X
            End If
            If pointf.X > _maxX Then
                _maxX = pointf.X
            End If
            If pointf.Y < _minY Then
                _minY = pointf.Y
            End If
            If pointf.Y > _maxY Then
                _maxY = pointf.Y
            End If

        Next

        If _liegtVertikal Then
            ' Points on the lowest Y move up by the offset. Points on the highest Y go to minY +
            ' offset + length, but never past their current Y, and the negative offset is
            ' subtracted only when they were not capped. Example: minY 0, maxY 3, length 2.5,
            ' negative offset -0.2 gives 2.3; with length 4 the point stays at 3. Points on
            ' neither edge keep their position.
            For i As Integer = 0 To _rail.ListeEckpunkteVonLinksUnten_m.Count - 1

                If _rail.ListeEckpunkteVonLinksUnten_m(i).Y = _minY Then
                    _rail.ListeEckpunkteVonLinksUnten_m(i) = New PointF(_rail.ListeEckpunkteVonLinksUnten_m(i).X, CSng(_minY + p_versetzeXOderY))
                ElseIf _rail.ListeEckpunkteVonLinksUnten_m(i).Y = _maxY Then
                    _neuesY = _minY + p_versetzeXOderY + p_Profil.Laenge_m
                    If _rail.ListeEckpunkteVonLinksUnten_m(i).Y < _neuesY Then
                        _neuesY = _rail.ListeEckpunkteVonLinksUnten_m(i).Y
                    ElseIf _negativerVersatz < 0 Then
                        _neuesY += _negativerVersatz
                    End If
                    _rail.ListeEckpunkteVonLinksUnten_m(i) = New PointF(_rail.ListeEckpunkteVonLinksUnten_m(i).X, CSng(_neuesY))
                End If

            Next
        Else
            ' Same rule as the vertical case, applied to X.
            For i As Integer = 0 To _rail.ListeEckpunkteVonLinksUnten_m.Count - 1

                If _rail.ListeEckpunkteVonLinksUnten_m(i).X = _minX Then
                    _rail.ListeEckpunkteVonLinksUnten_m(i) = New PointF(CSng(_minX + p_versetzeXOderY), _rail.ListeEckpunkteVonLinksUnten_m(i).Y)
                ElseIf _rail.ListeEckpunkteVonLinksUnten_m(i).X = _maxX Then
                    _neuesX = _minX + p_versetzeXOderY + p_Profil.Laenge_m
                    If _rail.ListeEckpunkteVonLinksUnten_m(i).X < _neuesX Then
                        _neuesX = _rail.ListeEckpunkteVonLinksUnten_m(i).X
                    ElseIf _negativerVersatz < 0 Then
                        _neuesX += _negativerVersatz
                    End If
                    _rail.ListeEckpunkteVonLinksUnten_m(i) = New PointF(CSng(_neuesX), _rail.ListeEckpunkteVonLinksUnten_m(i).Y)
                End If

            Next
        End If

        Return _rail

    End Function

    ''' <summary>
    ''' A missing drawing is replaced by a default DatenDachzeichnung, so a roof is always returned.
    ''' Attic height and influence area are always 0, and the eaves type is always TYP2UND3.
    ''' </summary>
    Public Shared Function erzeugeStatikDachAusDachzeichnung(ByVal dz As Global.PVscout.Dachzeichnung.DatenDachzeichnung) As Galnelio.Interface.Statik.IDach

        Dim _dachtyp As Galnelio.Typ.Statik.Dachtyp

        Dim _konstruktionstyp As Galnelio.Typ.Statik.Dachkonstruktion

        Dim _sparrenabstand As Double

        If dz Is Nothing Then
            dz = New Global.PVscout.Dachzeichnung.DatenDachzeichnung()
        End If

        ' Millimetres to metres, e.g. 12500 mm gives 12.5 m.
        Dim _laenge_m As Decimal = dz.DachAbmessung_a_mm / 1000
        Dim _breite_m As Decimal = dz.DachAbmessung_b_mm / 1000
        Dim _einflussflaeche_m2 As Decimal = 0
        Dim _attikaHoehe_m As Decimal = 0
        Dim _gok_m As Decimal = CDec(dz.Hoehe_mm / 1000)
        Dim _gradzahl_Grad As Decimal = CDec(dz.GradzahlAbschraegung_Grad)
        Dim _neigung_Grad As Decimal = CDec(dz.DachNeigung_grad)

        Dim _dachkonstruktion As Galnelio.Typ.Dachkonstruktion = dz.DachKonstruktion

        ' SPARRENDACH and BLECHDACH both map to POLYGON. Any other construction leaves the type at
        ' its enum default and the spacing at 0.
        If _dachkonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then
            _konstruktionstyp = Galnelio.Typ.Statik.Dachkonstruktion.PFETTENDACH
            ' Spacing is stored in cm and passed on in mm, e.g. 80 cm gives 800.
            _sparrenabstand = dz.AbstandDachkonstruktion_cm * 10
        ElseIf _dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
            _konstruktionstyp = Galnelio.Typ.Statik.Dachkonstruktion.POLYGON
            _sparrenabstand = dz.AbstandDachkonstruktion_cm * 10
        ElseIf _dachkonstruktion = Galnelio.Typ.Dachkonstruktion.BLECHDACH Then
            _konstruktionstyp = Galnelio.Typ.Statik.Dachkonstruktion.POLYGON
            _sparrenabstand = dz.AbstandDachkonstruktion_cm * 10
        End If

        'Dachart unterscheidungen
        Select Case dz.Dachart
            ' A roof type not listed here leaves _dachtyp at its enum default.
            Case Galnelio.Typ.Dachart.FLACHDACH
                _dachtyp = Galnelio.Typ.Statik.Dachtyp.FLACHDACH

            Case Galnelio.Typ.Dachart.PULTDACH
                _dachtyp = Galnelio.Typ.Statik.Dachtyp.PULTDACH

            Case Galnelio.Typ.Dachart.SATTELDACH
                _dachtyp = Galnelio.Typ.Statik.Dachtyp.SATTELDACH
        End Select

        'Einstellung des Traufbereichtyps
        Dim _traufbereichTyp As Galnelio.Typ.Statik.TraufbereichTyp = Galnelio.Typ.Statik.TraufbereichTyp.TYP2UND3

        Dim _dach As Galnelio.Interface.Statik.IDach = New Galnelio.Statik.Dach

        _dach.AttikaHoehe_m = _attikaHoehe_m
        _dach.Breite_m = _breite_m
        _dach.Dachtyp = _dachtyp
        _dach.Einflussflaeche_m2 = _einflussflaeche_m2
        _dach.GOK_m = _gok_m
        _dach.Gradzahl_Grad = _gradzahl_Grad
        _dach.Laenge_m = _laenge_m
        _dach.Neigung_Grad = _neigung_Grad
        _dach.TraufbereichTyp = _traufbereichTyp
        _dach.Konstruktionstyp = _konstruktionstyp
        _dach.DachbalkenAbstand_mm = _sparrenabstand

        Return _dach

    End Function

    ''' <summary>
    ''' Snow zone, wind zone and terrain category are read as numbers from getValue and lowered by
    ''' one. For example, zone value 3 is passed on as 2.
    ''' </summary>
    Public Shared Function erzeugeStatikStandort(ByVal p_Projekt As Projekt) As Galnelio.Interface.Statik.IStandort
        Dim _Schneelastzone As Integer
        Dim _AbstandZurMeeresKueste_km As Decimal
        Dim _HNN_m As Decimal
        Dim _Windzone As Integer
        Dim _Gelaendekategorie As Integer
        Dim _GeoBreite_grad As Decimal
        Dim _SpezielleLasteingabe As Boolean

        'Slz
        _Schneelastzone = 1

        ' A missing zone is written back onto the project itself as German zone 1, so the caller's
        ' object is changed.
        If p_Projekt.Schneelastzone Is Nothing Then
            p_Projekt.Schneelastzone = Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_1
        End If
        ' TryParse sets the result to 0 on failure, which overwrites the preset 1, so an
        ' unparseable value ends up as -1 after the decrement.
        Integer.TryParse(CStr(p_Projekt.Schneelastzone.getValue()), _Schneelastzone)
        _Schneelastzone -= 1

        _Windzone = 1

        If p_Projekt.Windlastzone Is Nothing Then
            p_Projekt.Windlastzone = Galnelio.Standort.Typ.Windlastzone.WLZ_DE_1
        End If
        Integer.TryParse(CStr(p_Projekt.Windlastzone.getValue()), _Windzone)
        _Windzone -= 1

        _Gelaendekategorie = 1

        If p_Projekt.GelaendeKategorie Is Nothing Then
            p_Projekt.GelaendeKategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_1
        End If
        Integer.TryParse(CStr(p_Projekt.GelaendeKategorie.getValue()), _Gelaendekategorie)
        _Gelaendekategorie -= 1

        _AbstandZurMeeresKueste_km = p_Projekt.AbstandZurMeeresKueste_km

        ' A negative height above sea level is raised to 0.
        _HNN_m = Math.Max(p_Projekt.getHNN_m(), 0D)

        _GeoBreite_grad = 0
        ' Without a Standort the latitude stays 0.
        If Not (p_Projekt.Standort Is Nothing) Then
            _GeoBreite_grad = CDec(p_Projekt.Standort.GeoBreite_grad)
        End If

        _SpezielleLasteingabe = False
        Return New Galnelio.Statik.Standort(_Gelaendekategorie, _HNN_m, _AbstandZurMeeresKueste_km, _Schneelastzone, _Windzone, _GeoBreite_grad, _SpezielleLasteingabe)

    End Function

    ''' <summary>
    ''' Length, width and weight come from the article, while tilt and portrait orientation come
    ''' from the drawing.
    ''' </summary>
    Public Shared Function erzeugeStatikPVModul(ByVal p_PVModul As Galnelio.Artikel.PVModul, ByVal dachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung) As Galnelio.Interface.Statik.IPVModul

        Dim _Laenge As Decimal
        Dim _Breite As Decimal
        Dim _Gewicht As Decimal
        Dim _Dickte As Double
        Dim _Hochkant As Boolean

        Dim iPVModul As Galnelio.Interface.Statik.IPVModul = New Galnelio.Statik.PVModul

        _Laenge = p_PVModul.Laenge_mm
        _Breite = p_PVModul.Breite_mm
        _Gewicht = p_PVModul.Gewicht_Kg

        ' The value from getModulNeigung_grad is the tilt in degrees and ends up in Neigung_Grad.
        _Dickte = dachzeichnung.getModulNeigung_grad(True)

        'Hochformat?
        _Hochkant = dachzeichnung.ModulAusrichtungHochkant

        iPVModul.Breite_mm = _Breite
        iPVModul.Gewicht_Kg = _Gewicht
        iPVModul.istHochkantMontage = _Hochkant
        iPVModul.Laenge_mm = _Laenge
        iPVModul.Neigung_Grad = CDec(_Dickte)

        Return iPVModul

    End Function

    ''' <summary>
    ''' Den CultureInfo Objekt aus einer Land- und Kontinent-ID ausgeben, welche als Ressource bei dem Programm dabei ist.
    ''' </summary>
    Public Shared Function getCultureInfoFromId(ByVal LandId As String, ByVal KontinentID As String) As CultureInfo

        ' The continent bucket is added before the lookup, so a failed lookup still leaves an
        ' empty bucket behind.
        If Not Kontinent_Land_Culture.ContainsKey(KontinentID) Then
            Kontinent_Land_Culture.Add(KontinentID, New Dictionary(Of String, CultureInfo))
        End If

        Dim Land_cultureinfo_dict As Dictionary(Of String, CultureInfo) = Kontinent_Land_Culture(KontinentID)

        Dim resultcultureinfo As CultureInfo

        ' Only successful lookups are cached. An unknown pair rescans the resource on every call
        ' and throws each time.
        If Not (Land_cultureinfo_dict.ContainsKey(LandId)) Then
            resultcultureinfo = getLandFromId(LandId, KontinentID)

            If resultcultureinfo Is Nothing Then
                Throw New Exception(GalnelioLanguage.getGalnelioSprache(277054))
            Else
                Land_cultureinfo_dict.Add(LandId, resultcultureinfo)
            End If

        End If
        Return Land_cultureinfo_dict(LandId)

    End Function

    ''' <summary>
    ''' Den CultureInfo holen über die Land- und Kontinent-ID
    ''' </summary>
    Private Shared Function getLandFromId(ByVal landID, ByVal kontinentID) As CultureInfo
        Dim _line As String
        Dim _LandIDKontinentCultureCol() As String
        Dim _cultureinfo As CultureInfo

        ' Each resource line is one record split at ';': column 0 is the culture name, column 2
        ' the land ID and column 3 the continent ID. A line with fewer than three columns makes
        ' the index access throw.
        Dim reader As IO.StringReader = New IO.StringReader(My.Resources.cultureinfo)

        ' Eine Zeile aus der Ressource lesen
        _line = reader.ReadLine

        _cultureinfo = Nothing

        ' The scan ends at the first match, at the end of the text or at the first empty line, so
        ' records after an empty line are never reached.
        While Not String.IsNullOrEmpty(_line) AndAlso _cultureinfo Is Nothing


            _LandIDKontinentCultureCol = _line.Split(New Char() {";"c})


            ' The IDs are untyped parameters, so a non-string value fails the DirectCast. Equals
            ' compares ordinally and case-sensitively.
            If DirectCast(landID, String).Equals(_LandIDKontinentCultureCol(2)) Then

                If DirectCast(kontinentID, String).Equals(_LandIDKontinentCultureCol(3)) Then

                    ' An unknown culture name in column 0 makes the CultureInfo constructor throw,
                    ' and that exception reaches the caller.
                    _cultureinfo = New CultureInfo(_LandIDKontinentCultureCol(0))

                End If

            End If

            _line = reader.ReadLine
        End While
        reader.Close()
        reader.Dispose()
        reader = Nothing

        Return _cultureinfo

    End Function

    ''' <summary>
    ''' Rückgabe Tuple[SchneelastAmBoden_kn_pro_m2,Winddruck_in_kN_pro_m2]
    ''' </summary>
    Public Shared Function getSchneeLastAmBodenUndWindlast_kN_pro_m2(ByVal p_projekt As Projekt, ByVal dz As Global.PVscout.Dachzeichnung.DatenDachzeichnung) As Tuple(Of Decimal, Decimal)
        Dim result As Tuple(Of Decimal, Decimal)

        ' No project gives (0, 0).
        If p_projekt Is Nothing Then
            Return New Tuple(Of Decimal, Decimal)(0, 0)
        End If


        ' For manual input, a snow load of Decimal.MinValue marks "not entered" and is returned as
        ' MinValue for both values. The manual wind pressure is passed on as it is.
        If p_projekt.LasteingabeManuell Then

            If p_projekt.SchneelastAmBoden_Manuell = Decimal.MinValue Then
                Return New Tuple(Of Decimal, Decimal)(Decimal.MinValue, Decimal.MinValue)
            End If

            result = New Tuple(Of Decimal, Decimal)(p_projekt.SchneelastAmBoden_Manuell, p_projekt.Winddruck_aus_Windgeschwindigkeit_manuell)

        Else

            Dim _cultureinfo As CultureInfo = Nothing

            ' Any failure in the lookup is caught, including a missing Standort, and the
            ' calculation then runs with no culture.
            Try
                _cultureinfo = getCultureInfoFromId(p_projekt.Standort.IDLand, p_projekt.Standort.IDKontinent)
            Catch ex As Exception
                'Darf nicht krachen
                _cultureinfo = Nothing
            End Try


            ' erzeugeStatikStandort may write default zones onto the project, and a missing
            ' drawing becomes a default roof.
            Dim _LB As New Galnelio.Lastberechnung.LastberechnungAllgemein(_cultureinfo, _
                                                                        erzeugeStatikStandort(p_projekt), _
                                                                        erzeugeStatikDachAusDachzeichnung(dz), _
                                                                        True, _
                                                                        False)

            ' Item1 is the snow load on the ground and Item2 the wind load, both in kN/m².
            result = New Tuple(Of Decimal, Decimal)(_LB.SchneelastAmBodenWert_kN_pro_m2, _LB.WindlastWert_kN_pro_m2)
        End If
        Return result

    End Function


End Class
End Namespace
