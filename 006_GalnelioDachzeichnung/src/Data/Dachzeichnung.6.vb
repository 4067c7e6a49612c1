' Part of the Dachzeichnung class: it holds the error text keys, the roof type and the module
' image of a roof drawing, copies a drawing, compares two drawings field by field, and measures
' the roof outline. The instance Equals passes to the shared Equals, which first settles Nothing
' and type cases and then compares scalar fields, the image, the object lists and the settings in
' turn, stopping at the first difference. getAbmessungen takes its numbers from
' getDachPunkteFuerDachabmessungen_mm and turns the extent of those points into a SizeF.
#Region "Imports"

Imports System.IO
Imports System.Xml.Serialization
Imports Galnelio.[Interface].Zeichnung
Imports Galnelio.Typ
Imports Galnelio.Verschattung
Imports System.Drawing.Drawing2D
Imports Galnelio.Dachzeichnung.Inxide
Imports Galnelio.Zeichnung.Helper

#End Region

Namespace Data
    Partial Public Class Dachzeichnung
        Implements IXmlSerializable

#Region "Member"

#Region "Member für Visibility = private"

#Region "DB-Member"

#End Region

#Region "Weitere Member"


        '/// ErrorStack für Zeichnung
        Public Property ListOfErrorTextKeys() As List(Of String)
            Get
                Return m_listOfErrorTextKeys
            End Get
            Set(value As List(Of String))
                ' The setter keeps the given list instance itself, so later changes to that list
                ' through another reference show up in this drawing and in its equality check.
                m_listOfErrorTextKeys = value
            End Set
        End Property
        'Wenn Flachdach dann Ballastierungsart wie z.B. vollständig ballastiert
        Public Overridable Property Dachart As Dachart   'Artz.B. Schrägdach oder Flachdach 
            Get
                Return m_Dachart
            End Get
            Set(value As Dachart)
                ' The roof type also takes part in the shared Equals, so changing it makes two
                ' otherwise matching drawings unequal.
                m_Dachart = value
            End Set
        End Property

        Public Property ModulBild As Image
            Get
                Return m_ModulBild
            End Get
            Set(value As Image)
                ' Only the reference is stored; the image is neither copied nor disposed here.
                m_ModulBild = value
            End Set
        End Property

#End Region

#Region "DB-Member Sichtbare Grössen der Ziegel in [cm]"

#End Region

#Region "Membervariablen Abstand vertikaler Start Dachmontagegestell"

        ''/// Abstand vertikaler Start Dachmontagegestelle zum Dachpunkt1 [cm]

#End Region

#Region "StartPositionsZiegelRaster"
        ''/// Ziegelraster

#End Region

#End Region

#End Region

#Region "Methods"

#Region "Properties using for demand"

#End Region

        Public Overridable Function Copy() As Dachzeichnung
            ' Built through the copy constructor, so what is carried over and how deeply is
            ' decided there; being Overridable lets a derived class hand back its own type.
            Return New Dachzeichnung(Me)
        End Function


        '/// Vergleicht zwei Dachzeichnungen miteinander
        Public Overloads Shared Function Equals(ByVal p_objA As Object, p_objB As Object) As Boolean
            Dim objA As Dachzeichnung
            Dim objB As Dachzeichnung
            ' Both Nothing counts as equal, exactly one Nothing as unequal; after these three
            ' lines both arguments are known to be set.
            If p_objA Is Nothing And p_objB Is Nothing Then Return True
            If (Not p_objA Is Nothing) And p_objB Is Nothing Then Return False
            If p_objA Is Nothing And (Not p_objB Is Nothing) Then Return False
            ' Runtime types must match exactly, so a derived drawing never equals a base
            ' Dachzeichnung with the same data.
            If p_objA.GetType IsNot p_objB.GetType Then Return False
            If Not TypeOf p_objA Is Dachzeichnung Then Return True
            objA = p_objA
            objB = p_objB

            ' The checks run from here to the end and return False at the first field that
            ' differs, so the order only affects speed, not the result.
            If objA.m_ID <> objB.m_ID Then Return False
            If objA.m_Name <> objB.m_Name Then Return False
            If objA.m_Ausrichtung_grad <> objB.m_Ausrichtung_grad Then Return False
            If objA.m_DachNeigung_grad <> objB.m_DachNeigung_grad Then Return False
            If objA.m_Hoehe_mm <> objB.m_Hoehe_mm Then Return False
            If objA.m_DachKonstruktion <> objB.m_DachKonstruktion Then Return False
            If objA.m_AttikaHoehe_m <> objB.m_AttikaHoehe_m Then Return False
            ' If both images are Nothing, this check passes. Otherwise A's image decides through
            ' its own Equals, and an image on B alone makes them unequal.
            If Not (objA.ModulBild Is Nothing AndAlso objB.ModulBild Is Nothing) Then
                If objA.ModulBild IsNot Nothing Then
                    If Not objA.ModulBild.Equals(objB.ModulBild) Then Return False
                Else
                    Return False
                End If
            End If
            If objA.m_AbstandErsteDachkonstruktion_cm <> objB.m_AbstandErsteDachkonstruktion_cm Then Return False
            If objA.m_BreiteDachkonstruktion_cm <> objB.m_BreiteDachkonstruktion_cm Then Return False
            If objA.m_AbstandErsteDachkonstruktion_cm <> objB.m_AbstandErsteDachkonstruktion_cm Then Return False
            If objA.m_AbstandErsteHochSicke_cm <> objB.m_AbstandErsteHochSicke_cm Then Return False
            If objA.m_BreiteHochSicken_cm <> objB.m_BreiteHochSicken_cm Then Return False
            If objA.m_AbstandErsteHochSicke_cm <> objB.m_AbstandErsteHochSicke_cm Then Return False
            If objA.m_StatikUngueltig_GeneratorDatenAenderung <> objB.m_StatikUngueltig_GeneratorDatenAenderung Then Return False
            If objA.m_StatikUngueltig_DurchAenderungNeigungOderAusrichtung <> objB.m_StatikUngueltig_DurchAenderungNeigungOderAusrichtung Then Return False
            If objA.m_StatikUngueltig_WegenStandortAenderung <> objB.m_StatikUngueltig_WegenStandortAenderung Then Return False
            If objA.m_DachMussNeugezeichnetWerden <> objB.m_DachMussNeugezeichnetWerden Then Return False
            If objA.m_StatikNeuBerechnenNotwendig <> objB.m_StatikNeuBerechnenNotwendig Then Return False
            If objA.m_dacheindeckung <> objB.m_dacheindeckung Then Return False
            ' Height is read here through the Hoehe_m property, not a backing field, so whatever
            ' that property computes from the stored data is what gets compared.
            If objA.Hoehe_m <> objB.Hoehe_m Then Return False
            If objA.m_RandLinks_m <> objB.m_RandLinks_m Then Return False
            If objA.m_RandOben_m <> objB.m_RandOben_m Then Return False
            If objA.m_RandRechts_m <> objB.m_RandRechts_m Then Return False
            If objA.m_RandUnten_m <> objB.m_RandUnten_m Then Return False
            If objA.m_Dehnungsfuge <> objB.m_Dehnungsfuge Then Return False
            If objA.m_Wartungsgang <> objB.m_Wartungsgang Then Return False

            ' The object lists are compared through Compare.Equals, so how nested items and list
            ' order count as equal is decided there, not here.
            If Not Compare.Equals(objA.m_listeDachEckpunkte, objB.m_listeDachEckpunkte) Then Return False
            If Not Compare.Equals(objA.m_listeDachEckpunkteOhneAusrichtungFuerFlachdach, objB.m_listeDachEckpunkteOhneAusrichtungFuerFlachdach) Then Return False
            If Not Compare.Equals(objA.m_listePVModule, objB.m_listePVModule) Then Return False
            If Not Compare.Equals(objA.m_listeModulfelder, objB.m_listeModulfelder) Then Return False
            If Not Compare.Equals(objA.m_listeDachkonstruktion, objB.m_listeDachkonstruktion) Then Return False
            If Not Compare.Equals(objA.m_listeSchienen, objB.m_listeSchienen) Then Return False
            If Not Compare.Equals(objA.m_listeDachobjekte, objB.m_listeDachobjekte) Then Return False
            If Not Compare.Equals(objA.m_listeSchatten, objB.m_listeSchatten) Then Return False
            If Not Compare.Equals(objA.m_Querlattung, objB.m_Querlattung) Then Return False
            If Not Compare.Equals(objA.m_Buegel, objB.m_Buegel) Then Return False
            If Not Compare.Equals(objA.m_Verblechungen, objB.m_Verblechungen) Then Return False
            If Not Compare.Equals(objA.m_ListeDachabmessungen, objB.m_ListeDachabmessungen) Then Return False
            ' The PV module is compared by reference: two drawings match only if they point to the
            ' very same module instance, even when two separate module objects hold identical
            ' data.
            If objA.m_PVModul IsNot objB.m_PVModul Then Return False
            ' The error keys use the generic String overload of the helper, unlike the untyped
            ' Compare.Equals calls used for the drawing object lists.
            If Not Galnelio.Helper.Compare.Equals(Of String)(objA.m_listOfErrorTextKeys, objB.m_listOfErrorTextKeys) Then Return False
            If objA.m_Dachart <> objB.m_Dachart Then Return False
            If objA.m_HochsickenAnzeigen <> objB.m_HochsickenAnzeigen Then Return False
            If objA.m_Dachparallel <> objB.m_Dachparallel Then Return False
            If objA.m_LaengeKabelAmModul_cm <> objB.m_LaengeKabelAmModul_cm Then Return False
            If objA.m_DruckDatenDachNotizen <> objB.m_DruckDatenDachNotizen Then Return False

            ' The visible tile sizes and grid start values come last, so any earlier difference
            ' already ends the comparison before they are checked.
            If objA.m_SichtbareBreiteZiegel_cm <> objB.m_SichtbareBreiteZiegel_cm Then Return False
            If objA.m_SichtbareLaengeZiegel_cm <> objB.m_SichtbareLaengeZiegel_cm Then Return False
            If objA.m_AbstandHorizontalStartpunkt_cm <> objB.m_AbstandHorizontalStartpunkt_cm Then Return False
            If objA.m_AbstandVertikalStartpunkt_cm <> objB.m_AbstandVertikalStartpunkt_cm Then Return False
            If objA.m_StartPositionZiegelRaster <> objB.m_StartPositionZiegelRaster Then Return False
            Return True
        End Function

        '/// Vergleicht zwei Dachzeichnungen miteinander
        Public Overrides Function Equals(ByVal p_Obj As Object) As Boolean
            ' Passing Me as the first argument picks the shared two-argument overload, so both
            ' forms of Equals give the same answer.
            Return Equals(Me, p_Obj)
        End Function

        '/// Ermittelt die maximale Breite und Höhe des Daches in mm
        '/// und erzeugt mit diesen Abmessungen ein SizeF Objekt.
        Public Function getAbmessungen() As SizeF
            Dim path As GraphicsPath
            path = New GraphicsPath
            ' getDachPunkteFuerDachabmessungen_mm is called again for each check and for the
            ' points themselves, so it must return the same points on every call for the result to
            ' match.
            If getDachPunkteFuerDachabmessungen_mm() IsNot Nothing Then
                If getDachPunkteFuerDachabmessungen_mm().Count > 0 Then
                    ' AddLines joins the points in order, but only their extent matters; for
                    ' points (0,0), (5000,0), (5000,3000) and (0,3000) the bounds give 5000 by
                    ' 3000 mm.
                    path.AddLines(getDachPunkteFuerDachabmessungen_mm().ToArray)
                End If
            End If
            ' With no points the path stays empty, and its bounds then give a size of zero by
            ' zero.
            Dim abmessungen As New SizeF(path.GetBounds.Width, path.GetBounds.Height)
            ' The path is disposed once its bounds have been read, since GraphicsPath holds native
            ' GDI+ resources.
            path.Dispose()
            Return abmessungen
        End Function

#End Region

    End Class

End Namespace
