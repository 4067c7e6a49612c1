Imports Galnelio
Imports Galnelio.Typ
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Interface.BillOfMaterials
Imports Galnelio.Interface.Gestellsystem
Imports Galnelio.Artikel
Imports Galnelio.Auslegung
Imports elmenia.Artikel
Imports elmenia.Typ
Imports System.Xml
Imports System.Xml.Serialization


Namespace PVscout.BaseGestellsystem
Public Class elmenia
    Inherits PVscout.Dachzeichnung.BaseGestellsystem
    Implements ICloneable

#Region "Attribute"
    Private m_Klemme As Klemme


#End Region

#Region "Eigenschaften"
    Overrides Sub ReadXml(ByVal reader As System.Xml.XmlReader)
        Try

            ' An empty element has no end tag, so reading it as a whole consumes it and leaves the
            ' reader after it.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Return
            End If
            ' Remember the own element name so the loop stops only at the matching end tag.
            Dim erg As String = reader.LocalName
            reader.ReadStartElement(erg)

            ' Child elements are consumed and their values discarded; no state is restored from
            ' the XML.
            While Not (reader.LocalName = erg And reader.NodeType = XmlNodeType.EndElement)
                If reader.NodeType = XmlNodeType.Element Then
                    If reader.IsEmptyElement Then
                        reader.Read()
                    Else
                        reader.ReadElementString()
                    End If
                ElseIf Not reader.Read() Then
                    Return
                End If
            End While
            ' Leaves the reader positioned after this element, where the serializer expects to
            ' continue.
            reader.ReadEndElement()

        Catch ex As Exception

        End Try

    End Sub

    Overrides Sub WriteXml(ByVal writer As System.Xml.XmlWriter)

    End Sub


    Overrides ReadOnly Property TypeGestellsystemGUI As System.Type
        Get
            Return GetType(Global.elmenia.GUI.UserGestellsystemAuslastung)
        End Get
    End Property

    Public Sub New()
        Me.New(PVscout.Gestellsystem.Hersteller.elmenia.ToString())
    End Sub

    Public Sub New(ByVal p_GestellsystemHersteller As String)
        MyBase.New(p_GestellsystemHersteller)
    End Sub

    Public Function Clone() As Object Implements System.ICloneable.Clone

    End Function

    Overrides Function Equals(ByVal obj As Object) As Boolean
        Return elmenia.Equals(Me, obj)
    End Function

    ''' <summary>
    ''' Two instances count as equal when their variant objects are equal; nothing else of this
    ''' class is compared here. Objects of different runtime types are never equal.
    ''' </summary>
    Overloads Shared Function Equals(ByVal objA As Object, ByVal objB As Object) As Boolean
        If objA Is objB Then
            Return True
        End If
        If objA Is Nothing Or objB Is Nothing Then
            Return False
        End If
        If objA.GetType() IsNot objB.GetType() Then
            Return False
        End If
        If TypeOf objA Is elmenia Then
            Dim a As elmenia = DirectCast(objA, elmenia)
            Dim b As elmenia = DirectCast(objB, elmenia)
            ' Two unset variants count as equal; an unset variant never equals a set one.
            Return Object.Equals(a.IGestellsystem, b.IGestellsystem)
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' A constant hash keeps equal objects at equal hashes whatever the variants compare. In
    ''' hash-based collections all instances share one bucket.
    ''' </summary>
    Overrides Function GetHashCode() As Integer
        Return 4711
    End Function
    ''' <summary>
    ''' Reading this property has a side effect: when no variant is set, a default single-layer
    ''' Einlagig is created and kept. Everything read through it never sees Nothing. A variant that
    ''' does not derive from BasisGestellelmenia makes the DirectCast throw InvalidCastException.
    ''' </summary>
    Public ReadOnly Property IGestellSys As Gestellsystem.elmenia.BasisGestellelmenia
        Get
            ' sicher stellen das es eine gibt
            If Me.IGestellsystem Is Nothing Then
                Me.m_IGestellsystem = New Gestellsystem.elmenia.Einlagig
            End If
            Return DirectCast(Me.IGestellsystem, Gestellsystem.elmenia.BasisGestellelmenia)
        End Get
    End Property

    Public ReadOnly Property Dachhaken As Global.elmenia.Artikel.Haken
        Get
            Return Me.IGestellSys.Befestigungsmittel
        End Get
    End Property
    Public ReadOnly Property Holzschraube As Schraube
        Get
            Return IGestellSys.Holzschraube
        End Get
    End Property
    Public ReadOnly Property HolzschraubeAktiv As Boolean
        Get
            Return IGestellSys.HolzschraubeAktiv
        End Get
    End Property
    Public ReadOnly Property Modultraeger As Global.elmenia.Typ.Schienentyp
        Get
            Dim erg As Global.elmenia.Typ.Schienentyp = Nothing
            Stop
            Return erg
        End Get
    End Property
    Public ReadOnly Property Klemme As Klemme
        Get
            Return m_Klemme
        End Get
    End Property

    Public ReadOnly Property Grundtraeger As Global.elmenia.Typ.Schienentyp
        Get
            Dim erg As Global.elmenia.Typ.Schienentyp = Nothing
            Stop
            Return erg
        End Get
    End Property

    ''' <summary>
    ''' Falls back to 1 whenever GestellBelegung is Nothing, so callers always get a number.
    ''' </summary>
    Public ReadOnly Property jedeXteDk As Integer
        Get
            If Me.GestellBelegung IsNot Nothing Then
                Return Me.GestellBelegung.getValue
            Else
                Return 1
            End If

        End Get
    End Property

    ''' <summary>
    ''' Reads IGestellsystem directly rather than IGestellSys, so no default variant is created
    ''' here. Only Einlagig and Zweilagig carry a GestellBelegung; EinlagigTrapez,
    ''' SuedAufstaenderung and an unset variant give Nothing.
    ''' </summary>
    Public ReadOnly Property GestellBelegung As Galnelio.Typ.GestellBelegung
        Get
            If TypeOf Me.IGestellsystem Is Gestellsystem.elmenia.Einlagig Then
                Return DirectCast(Me.IGestellsystem, Gestellsystem.elmenia.Einlagig).GestellBelegung
            End If
            If TypeOf Me.IGestellsystem Is Gestellsystem.elmenia.Zweilagig Then
                Return DirectCast(Me.IGestellsystem, Gestellsystem.elmenia.Zweilagig).GestellBelegung
            End If
            Return Nothing
        End Get
    End Property

    Overrides Sub berechneUndSetzeStatik()

    End Sub

#End Region

#Region "Verschiedene Eigenschaften der Klasse"
    Overrides ReadOnly Property GestellsystemName As String
        Get
            ' The name comes from the language table, so it follows the language selected there.
            Return Global.PVscout.Sprache.Sprache.getText(1194) ' the project's text lookup by number
        End Get
    End Property

    ''' <summary>
    ''' Modulabstand
    ''' Horizontale Richtung
    ''' </summary>
    ''' <param name="p_istHochkant">Ist es ein Hochkantmodul</param>
    Overrides Function getAbstandPVModuleHorizontal_mm(ByVal p_istHochkant As Boolean, ByVal p_PVModul As Galnelio.Artikel.PVModul) As Single

    End Function

    ''' <summary>
    ''' Modulabstand
    ''' vertikale Richtung
    ''' </summary>
    ''' <param name="p_istHochkant">Ist es ein Hochkantmodul</param>
    ''' <param name="p_PVModul">PV Modul</param>
    Overrides Function getAbstandPVModuleVertikal_mm(ByVal p_istHochkant As Boolean, ByVal p_PVModul As Galnelio.Artikel.PVModul) As Single

    End Function
    ''' <summary>
    ''' Der ZukünftigeKey wenn istAufständerungOstWest den tests nicht bestehen hat.
    ''' </summary>
    Overrides Function getErrorTextKeyNeigung() As String

    End Function

    Overrides Function getIllu() As System.Drawing.Bitmap

    End Function
    ''' <summary>
    ''' Gibt die maximal zulässige Dachneigung für das Gestellsystem zurück
    ''' </summary>
    Overrides Function getMaxDachNeigung_Grad() As Integer

    End Function

    ''' <summary>
    ''' Gibt bzgl Eiszapfen und AnzRafter passend zur Pfettenlage an, wieviele Pfetten/Rafter max. auf einmal übersprungen werden dürfen
    ''' </summary>
    ''' <param name="p_gesamtRafter">Anz. Sparren im Feld </param>
    ''' <param name="p_SchrittWeiteDurchSpannweite">[anz Rafter] Parr-Schrittweite; übersprungene Rafterm dh. die Spannweite in Anz. Rafter</param>
    ''' <param name="p_index">gibt die Reihenfolge innerhalb des Aufstellung</param>
    ''' <param name="p_anzHakenProRafter">Anzahl Haken je Rafter</param>
    ''' <param name="p_anzRest">Anz Rafter die am Ende beim Ständern übrig bleiben, ohne das übersrungen werden muss</param>
    ''' <param name="p_zuvielRafter">Schon zu viel übersprungene Rafter. Hier werden Schienen an Kunden verkauft, die sowieso als Überstand abgesägt werden müssen</param>
    ''' <param name="p_restNoetigeRafter">Wievele Rafter themoretisch noch übersprungen werden müssen</param>
    ''' <returns>Anzahl der maximal zu überspringenden Rafter/Sparren</returns>
    Overrides Function getMaximalzuUberspringendeSparrenOderPfetten(ByVal p_gesamtRafter As Integer, ByVal p_SchrittWeiteDurchSpannweite As Integer, ByVal p_index As Integer, ByVal p_anzHakenProRafter As Integer, ByVal p_anzRest As Integer, ByVal p_zuvielRafter As Integer, ByVal p_restNoetigeRafter As Integer) As Integer

    End Function

    Overrides Function getMinDachNeigung_Grad(Optional ByVal p_schwelle As Integer = 0) As Integer

    End Function
    Overrides Function istAufstaenderung() As Boolean
        ' Goes through IGestellSys, so asking creates the default variant if none is set.
        Return TypeOf Me.IGestellSys Is Gestellsystem.elmenia.SuedAufstaenderung
    End Function


    Function istAufstaenderungOstWest() As Boolean

    End Function
    Overrides Function istBefestiungAufDachEindeckung() As Boolean
        ' Dachhaken comes from the variant's Befestigungsmittel. A variant without fastening
        ' counts as not mounted on the roof covering.
        If Me.Dachhaken Is Nothing Then
            Return False
        End If
        If Me.Dachhaken.istBefestigungDirektAufDacheindeckung Then
            Return True
        Else
            Return False
        End If
    End Function
    Overrides Function istDachkonstruktionFuerStatikWichtig() As Boolean

    End Function

    Overrides Function istEinlagig() As Boolean
        ' With no variant set, this returns True because IGestellSys supplies an Einlagig.
        Return TypeOf Me.IGestellSys Is Gestellsystem.elmenia.Einlagig
    End Function
    Overrides Function istHochkantMontageZulaessig() As Boolean
        Return True
    End Function
    Overrides Function istIndach() As Boolean
        Return False
    End Function
    Overrides Function istQuerMontageZulaessig() As Boolean
        Return True
    End Function
    Overrides Function istZweilagig() As Boolean
        Return TypeOf Me.IGestellSys Is Gestellsystem.elmenia.Zweilagig
    End Function

    ''' <summary>
    ''' Same test as istEinlagig: only the single-layer variant counts as Einlege.
    ''' </summary>
    Overrides Function istEinlege() As Boolean
        Return TypeOf Me.IGestellSys Is Gestellsystem.elmenia.Einlagig
    End Function

    Overrides Sub vereinheitlicheDachhackenVerteilung(ByVal p_roofElement As Galnelio.Dachzeichnung.RoofElemente)

    End Sub


#End Region

#Region "Erzeuge IGestellsysten"
    ''' <summary>
    ''' Erzeugt einen Gestellsystem abhängig von der Art Typ.Gestellsystem
    ''' Steuerung für die Erzeugung speziellen Gestellsystems
    ''' </summary>
    ''' <param name="p_ModultraegerSchiene">Der Schiene foe einlagige Systeme</param>
    ''' <param name="p_gestellBelegung">(EinlageZu4-QuerZu2)</param>
    ''' <param name="p_TrapezAktiv">True für Trapeze Gestellsysteme</param>
    ''' <param name="p_MaterialArt">Materialnummer der Materialart</param>
    ''' <param name="p_MaterialDicke_mm">Materialnummer der Materialdicke</param>
    ''' <param name="p_Schienenlaenge_mm">mm</param>
    Overloads Sub erzeugeIGestellsystem(ByVal p_Art As Galnelio.Typ.Gestellsystem,
                               ByVal p_modul As Galnelio.Artikel.PVModul,
                               ByVal p_Befestigungsmittel As Global.elmenia.Artikel.Haken,
                               ByVal p_Winddruck_kN_pro_m2 As Decimal,
                               ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal,
                               ByVal p_GelaendeKategorie As Galnelio.Standort.Typ.Gelaendekategorie,
                               ByVal p_Windlastzone As Galnelio.Standort.Typ.Windlastzone,
                               ByVal p_Schneelastzone As Galnelio.Standort.Typ.Schneelastzone,
                               ByVal p_GelaendekategorieVerfeinerung As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung,
                               ByVal p_Dachneigung_Grad As Decimal,
                               ByVal p_ModultraegerSchiene As Global.elmenia.Typ.Schienentyp,
                               ByVal p_GrundtraegerSchiene As Global.elmenia.Typ.Schienentyp,
                               ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion,
                               ByVal p_Klemmsystem As Global.elmenia.Typ.Klemmsystem,
                               ByVal p_gestellBelegung As Galnelio.Typ.GestellBelegung,
                               ByVal p_TrapezAktiv As Boolean,
                               ByVal p_MaterialArt As Galnelio.Typ.Materialart,
                               ByVal p_MaterialDicke_mm As Double,
                               ByVal p_Schienenlaenge_mm As Double,
                               ByVal p_Dacheindeckung As Galnelio.Typ.Dacheindeckung,
                               ByVal p_Aufstaenderungswinkel As Integer,
                               ByVal p_BautenschutzAlu As Boolean,
                               ByVal p_Dehnungsfuge As Galnelio.Dachzeichnung.Data.Dehnungsfuge)

        Dim erg As Galnelio.Interface.Gestellsystem.IGestellsystem = Nothing
        ' A missing Art falls back to the single-layer variant. An Art matching no branch leaves
        ' erg as Nothing, which clears the variant; the next IGestellSys read then recreates the
        ' Einlagig default.
        If p_Art Is Nothing OrElse p_Art = Global.elmenia.Typ.Gestellsystem.ELMENIA_EINLAGIG Then

            erg = New Gestellsystem.elmenia.Einlagig(p_Befestigungsmittel, p_modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2,
                                             p_Dachneigung_Grad, p_ModultraegerSchiene, p_Dachkonstruktion, p_Klemmsystem, p_TrapezAktiv, p_Schienenlaenge_mm, p_Dacheindeckung, p_gestellBelegung, p_Dehnungsfuge)
        ElseIf p_Art = Global.elmenia.Typ.Gestellsystem.ELMENIA_ZWEILAGIG Then

            ' The argument order differs from Einlagig: the clamp system comes before the two
            ' rails, and TrapezAktiv comes before Dachkonstruktion.
            erg = New Gestellsystem.elmenia.Zweilagig(p_Befestigungsmittel, p_modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2,
                                p_Dachneigung_Grad, p_Klemmsystem, p_ModultraegerSchiene, p_GrundtraegerSchiene, p_TrapezAktiv, p_Dachkonstruktion, p_Schienenlaenge_mm, p_Dacheindeckung, p_gestellBelegung, p_Dehnungsfuge)

        ElseIf p_Art = Global.elmenia.Typ.Gestellsystem.ELMENIA_EINLAGIG_TRAPEZ Then
            ' The trapezoid variant takes material kind and thickness but no roof covering or
            ' GestellBelegung.
            erg = New Gestellsystem.elmenia.EinlagigTrapez(p_Befestigungsmittel, p_modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2,
                                    p_Dachneigung_Grad, p_ModultraegerSchiene, p_Dachkonstruktion, p_Klemmsystem, p_TrapezAktiv, p_MaterialArt, p_MaterialDicke_mm, p_Schienenlaenge_mm, p_Dehnungsfuge)
        ElseIf p_Art = Global.elmenia.Typ.Gestellsystem.ELMENIA_AUFSTAENDERUNG Then
            ' The tilted variant takes the site categories, wind and snow zones, tilt angle and
            ' the aluminium protection flag, but no rails, roof construction or rail length.
            erg = New Gestellsystem.elmenia.SuedAufstaenderung(p_Befestigungsmittel, p_modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2,
                        p_GelaendeKategorie, p_Windlastzone, p_Schneelastzone, p_GelaendekategorieVerfeinerung, p_Dachneigung_Grad, p_Klemmsystem, p_Aufstaenderungswinkel, p_BautenschutzAlu, p_Dehnungsfuge)
        End If

        m_IGestellsystem = erg
    End Sub
    ''' <summary>
    ''' Weist das Gestellsystem zu da durch einen DeepCopy erzeugt wurde.
    ''' </summary>
    Overloads Sub erzeugeIGestellsystem(ByVal p_iGSys As Galnelio.Interface.Gestellsystem.IGestellsystem)
        ' Stores the reference as given, without copying. Changes made through either holder are
        ' seen by both.
        Dim erg As Galnelio.Interface.Gestellsystem.IGestellsystem = p_iGSys
        m_IGestellsystem = erg
    End Sub

#End Region

#Region "Stückleiste"


    ''' <summary>
    ''' Berechnet die Stückliste des Gestellsystems
    ''' </summary>
    ''' <param name="p_DachID">ID des bearbeitendes Daches</param>
    ''' <param name="p_kombinationsListe">Kombinationsliste mit den Feldern des Daches</param>
    ''' <param name="p_FeldID">DachfeldID</param>
    ''' <param name="r_bill">Zu berechnende Stückliste</param>
    Overrides Function berechneStueckliste(ByRef r_DachDaten As System.Collections.Hashtable, ByVal p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials

        If r_DachDaten IsNot Nothing Then
            Dim dachdaten As Galnelio.Dachzeichnung.Data.Dachzeichnung
            ' Hashtable keys are compared with Equals on the boxed Integer. A key stored as Long
            ' or String with the same value is not found, and the bill comes back unchanged.
            If r_DachDaten.ContainsKey(p_DachID) Then
                dachdaten = DirectCast(r_DachDaten(p_DachID), Galnelio.Dachzeichnung.Data.Dachzeichnung)
            Else
                Return (r_bill)
            End If
            If dachdaten IsNot Nothing Then

                ' Three arguments pick the private overload below, not the public five-argument
                ' one taking a single Dachzeichnung.
                Return Me.berechneStueckliste(dachdaten, p_FeldID, r_bill)
            End If
        End If
        Return (r_bill)
    End Function
    ''' <summary>
    ''' Berechnet die Stückliste des Gestellsystems
    ''' </summary>
    ''' <param name="p_DachID">ID des bearbeitendes Daches</param>
    ''' <param name="p_kombinationsListe">Kombinationsliste mit den Feldern des Daches</param>
    ''' <param name="p_FeldID">DachfeldID</param>
    ''' <param name="r_bill">Zu berechnende Stückliste</param>
    Overrides Function berechneStueckliste(ByRef r_DachDaten As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_kombinationsListe As Galnelio.Auslegung.Kombination.DataList, ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials

    End Function
    ''' <summary>
    ''' Berechnet die Stückliste des Gestellsystems
    ''' Ermittelt anhand der DatenDachzeichnung bzw. der ID das richtige Dach heraus, weil die gleiche Stückliste bei mehereren Feldern eines Daches verwendet wird.
    ''' </summary>
    ''' <param name="p_DachID">DachID</param>
    ''' <param name="p_FeldID">Dachfeld</param>
    ''' <param name="r_bill">Zu berechnende Stückliste</param>
    Overrides Function berechneStueckliste(ByRef r_DachDaten As System.Collections.Generic.IList(Of Galnelio.Dachzeichnung.Data.Dachzeichnung), ByVal p_DachID As Integer, ByVal p_FeldID As Integer, ByRef r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials
        If r_DachDaten IsNot Nothing Then
            Dim dachdaten As Galnelio.Dachzeichnung.Data.Dachzeichnung = Nothing
            Dim dd As Galnelio.Dachzeichnung.Data.Dachzeichnung
            ' The first drawing with a matching ID wins. The list must not contain Nothing
            ' entries, because dd.ID is read on each one.
            For Each dd In r_DachDaten
                If dd.ID = p_DachID Then
                    dachdaten = dd
                    Exit For
                End If
            Next
            If dachdaten IsNot Nothing Then
                Return Me.berechneStueckliste(dachdaten, p_FeldID, r_bill)
            End If
        End If
        Return r_bill

    End Function

    ''' <summary>
    ''' Berechnet die Stückliste des Gestellsystems als eigene Stückliste, und fügt alles einer Liste hinzu
    ''' </summary>
    Private Overloads Function berechneStueckliste(ByVal r_DatenDachzeichnung As Galnelio.Dachzeichnung.Data.Dachzeichnung, ByVal p_FeldID As Integer, ByVal r_bill As Galnelio.Stueckliste.BillOfMaterials) As Galnelio.Stueckliste.BillOfMaterials

        ' r_bill is ByVal here, unlike in the public overloads. A bill created on this line
        ' reaches the caller only through the return value, not through the caller's ByRef
        ' variable.
        If r_bill Is Nothing Then
            r_bill = New Galnelio.Stueckliste.BillOfMaterials
        End If

        Dim modul As Galnelio.Artikel.PVModul = Nothing
        ' Without a PVModul on the drawing, the bill is returned unchanged and no parts are added.
        If TypeOf r_DatenDachzeichnung.PVModul Is Galnelio.Artikel.PVModul Then
            modul = DirectCast(r_DatenDachzeichnung.PVModul, Galnelio.Artikel.PVModul)
        Else
            Return r_bill
        End If

        ' Only the presence of this object's variant is checked. The parts themselves come from
        ' the Gestellsystem stored on the roof drawing, which must implement IGestellsystem or the
        ' DirectCast throws.
        If Me.m_IGestellsystem IsNot Nothing Then
            Dim billR As List(Of IBillOfMaterialsItem) = DirectCast(r_DatenDachzeichnung.Gestellsystem, Galnelio.Interface.Gestellsystem.IGestellsystem).getStueckliste(r_DatenDachzeichnung)
            ' The typed loop variable converts every IBillOfMaterialsItem to the concrete
            ' BillOfMaterialsItem. Any other implementation throws InvalidCastException.
            For Each item As Galnelio.Stueckliste.BillOfMaterialsItem In billR
                r_bill.addItem(item)
            Next
        End If
        Return r_bill
    End Function

#End Region


#Region "Von den Aufrufern abgeleitet"
    ' Aus den Aufrufern (Bildschirm elmenia): das Schienensystem ist der Modulträger.
    Public ReadOnly Property Schienensystem As Global.elmenia.Typ.Schienentyp
        Get
            Return Me.Modultraeger
        End Get
    End Property

    ' Aus den Aufrufern: alle Gestellbelegungen, die das System anbietet.
    Public ReadOnly Property AlleBelegungen As Galnelio.Typ.GestellBelegung()
        Get
            Return Galnelio.Typ.GestellBelegung.getGestellBelegung(0)
        End Get
    End Property
#End Region

End Class
End Namespace
