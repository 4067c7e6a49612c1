' Holds the data of one roof drawing: roof corner points, PV modules and their generator units and
' fields, roof construction members, rails, roof objects, shadows, hooks, junction boxes, cables,
' flashings and brackets, plus flags that mark the drawing or the statics as out of date. Most
' list properties create their list on first read, so callers can add to them without a null
' check. The read-only list properties filter a stored list by an enum or a flag and build a new
' list on each read. ListeDachkonstruktion is passed through getVertikaleDK or getHorizontaleDK
' before it is returned. The Gestellsystem setter compares the old and new system to set
' StatikUngueltig_GeneratorDatenAenderung.
#Region "Imports"

Imports System.Xml.Serialization
Imports Galnelio.Dachzeichnung.MathFuntions
Imports Galnelio.Dachzeichnung.Data
Imports System.Drawing.Drawing2D
Imports Galnelio.Interface.Zeichnung
Imports Galnelio.Typ.Zeichnung
Imports Galnelio.Interface.Gestellsystem


#End Region ' Imports

#Region "Code"

Namespace Data
Partial Public Class Dachzeichnung
    Implements IXmlSerializable

#Region "Properties"

    ''' <summary>
    ''' Backing field for Gestellsystem; its previous value is compared with each new assignment to
    ''' decide whether the generator statics go stale.
    ''' </summary>
    Private m_Gestellsystem As IGestellsystem
    ''' <summary>
    ''' The getter never returns Nothing: the first read creates an empty list and keeps it, so
    ''' callers can add points directly. The setter accepts Nothing, which becomes a new empty list
    ''' on the next read.
    ''' </summary>
    Public Property ListeDachEckpunkte As List(Of RoofPoint)
        Get
            If Me.m_listeDachEckpunkte Is Nothing Then m_listeDachEckpunkte = New List(Of RoofPoint)
            Return Me.m_listeDachEckpunkte
        End Get
        Set(ByVal value As List(Of RoofPoint))
            Me.m_listeDachEckpunkte = value
        End Set
    End Property
    ''' <summary>
    ''' Unlike most lists here, this one is not created on demand, so the getter returns Nothing
    ''' until something has been assigned, and callers must check for it.
    ''' </summary>
    Public Property ListeDachEckpunkteOhneAusrichtungFuerFlachdach As List(Of RoofPoint)
        Get
            Return Me.m_listeDachEckpunkteOhneAusrichtungFuerFlachdach
        End Get
        Set(ByVal value As List(Of RoofPoint))
            Me.m_listeDachEckpunkteOhneAusrichtungFuerFlachdach = value
        End Set
    End Property

    ''' <summary>
    ''' Overridable, so a derived drawing can replace how the module is stored or returned; here it
    ''' only passes the value through.
    ''' </summary>
    Public Overridable Property PVModul As IPVModul
        Get
            Return m_PVModul
        End Get
        Set(ByVal value As IPVModul)
            m_PVModul = value
        End Set
    End Property
    ''' <summary>
    ''' Created on first read; PvModuleHoch and PvModuleQuer both filter this list.
    ''' </summary>
    Public Property ListePVModule As List(Of PVModul)
        Get
            If Me.m_listePVModule Is Nothing Then Me.m_listePVModule = New List(Of PVModul)
            Return Me.m_listePVModule
        End Get
        Set(ByVal value As List(Of PVModul))
            Me.m_listePVModule = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a new list on every read from the modules with Hochkant True, keeping their order.
    ''' Adding to or removing from the result leaves ListePVModule unchanged, but the module objects
    ''' in it are the same instances.
    ''' </summary>
    Public ReadOnly Property PvModuleHoch As List(Of PVModul)
        Get
            Dim temp1 As New List(Of PVModul)
            For Each temp2 As PVModul In Me.ListePVModule
                If temp2.Hochkant = True Then
                    temp1.Add(temp2)
                End If
            Next
            Return temp1
        End Get
    End Property
    ''' <summary>
    ''' The opposite filter to PvModuleHoch, so together the two split ListePVModule and put each
    ''' module in exactly one of them.
    ''' </summary>
    Public ReadOnly Property PvModuleQuer As List(Of PVModul)
        Get
            Dim temp1 As New List(Of PVModul)
            For Each temp2 As PVModul In Me.ListePVModule
                If temp2.Hochkant = False Then
                    temp1.Add(temp2)
                End If
            Next
            Return temp1
        End Get
    End Property

    ''' <summary>
    ''' Created on first read, like the other list properties, so it is never Nothing when read.
    ''' </summary>
    Public Property ListePvGeneratorEinheiten As List(Of IGeneratoreinheit)
        Get
            If Me.m_ListePvGeneratorEinheiten Is Nothing Then Me.m_ListePvGeneratorEinheiten = New List(Of IGeneratoreinheit)
            Return Me.m_ListePvGeneratorEinheiten
        End Get
        Set(ByVal value As List(Of IGeneratoreinheit))
            Me.m_ListePvGeneratorEinheiten = value
        End Set
    End Property

    Public Property ListeModulfelder As List(Of Modulfield)
        Get
            If Me.m_listeModulfelder Is Nothing Then Me.m_listeModulfelder = New List(Of Modulfield)
            Return Me.m_listeModulfelder
        End Get
        Set(ByVal value As List(Of Modulfield))
            Me.m_listeModulfelder = value
        End Set
    End Property
    Public Property ListeZusammengefassteModulfelder As List(Of ZusammengefasstesModulfeld)
        Get
            If Me.m_ListeZusammengefassteModulfelder Is Nothing Then Me.m_ListeZusammengefassteModulfelder = New List(Of ZusammengefasstesModulfeld)
            Return Me.m_ListeZusammengefassteModulfelder
        End Get
        Set(ByVal value As List(Of ZusammengefasstesModulfeld))
            Me.m_ListeZusammengefassteModulfelder = value
        End Set
    End Property

    ''' <summary>
    ''' The getter does not return the stored list as it is. It returns the result of getVertikaleDK
    ''' or getHorizontaleDK applied to it, so what is read can differ from what was assigned.
    ''' </summary>
    Public Property ListeDachkonstruktion As List(Of Dachkonstruktion)
        Get
            If Me.m_listeDachkonstruktion Is Nothing Then Me.m_listeDachkonstruktion = New List(Of Dachkonstruktion)
            ' getHorizontaleDK is used only when HochsickenAnzeigen is False and the construction
            ' is PFETTENDACH. Every other case goes through getVertikaleDK, which also receives
            ' HochsickenAnzeigen.
            If HochsickenAnzeigen Then
                Return getVertikaleDK(Me.m_listeDachkonstruktion, HochsickenAnzeigen)
            Else
                ' VB identifiers ignore case, so DachKonstruktion is the same member that
                ' SparrenDach reads as Dachkonstruktion.
                If Me.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.PFETTENDACH Then
                    Return getHorizontaleDK(Me.m_listeDachkonstruktion)
                Else
                    Return getVertikaleDK(Me.m_listeDachkonstruktion, HochsickenAnzeigen)
                End If
            End If
        End Get
        Set(ByVal value As List(Of Dachkonstruktion))
            Me.m_listeDachkonstruktion = value
        End Set
    End Property

    Public Property ListeSchienen As List(Of Rail)
        Get
            If Me.m_listeSchienen Is Nothing Then Me.m_listeSchienen = New List(Of Rail)
            Return Me.m_listeSchienen
        End Get
        Set(ByVal value As List(Of Rail))
            Me.m_listeSchienen = value
        End Set
    End Property
    Public Property ListeDachobjekte As List(Of Dachobjekt)
        Get
            If Me.m_listeDachobjekte Is Nothing Then Me.m_listeDachobjekte = New List(Of Dachobjekt)
            Return Me.m_listeDachobjekte
        End Get
        Set(ByVal value As List(Of Dachobjekt))
            Me.m_listeDachobjekte = value
        End Set
    End Property
    Public Property ListeSchatten As List(Of Shadow)
        Get
            If Me.m_listeSchatten Is Nothing Then Me.m_listeSchatten = New List(Of Shadow)
            Return Me.m_listeSchatten
        End Get
        Set(ByVal value As List(Of Shadow))
            Me.m_listeSchatten = value
        End Set
    End Property
    Public Property ListeDachhaken As List(Of RafterPoint)
        Get
            If Me.m_listeDachhaken Is Nothing Then Me.m_listeDachhaken = New List(Of RafterPoint)
            Return Me.m_listeDachhaken
        End Get
        Set(ByVal value As List(Of RafterPoint))
            Me.m_listeDachhaken = value
        End Set
    End Property
    Public Property ListeAnschlussDosenPVModul As List(Of AnschlussDosePVModul)
        Get
            If Me.m_listeAnschlussDosenPVModul Is Nothing Then Me.m_listeAnschlussDosenPVModul = New List(Of AnschlussDosePVModul)
            Return Me.m_listeAnschlussDosenPVModul
        End Get
        Set(ByVal value As List(Of AnschlussDosePVModul))
            Me.m_listeAnschlussDosenPVModul = value
        End Set
    End Property
    ''' <summary>
    ''' Created on first read; holds the cables between module junction boxes, kept apart from
    ''' ListeAnschlussDosenPVModul.
    ''' </summary>
    Public Property ListeKabelZwischenAnschlussDosenPVModul As List(Of Kabel)
        Get
            If m_listeKabelZwischenAnschlussDosenPVModul Is Nothing Then m_listeKabelZwischenAnschlussDosenPVModul = New List(Of Kabel)
            Return m_listeKabelZwischenAnschlussDosenPVModul
        End Get
        Set(ByVal value As List(Of Kabel))
            m_listeKabelZwischenAnschlussDosenPVModul = value
        End Set
    End Property


    ''' <summary>
    ''' Holds every kind of flashing; the FirstBleche, SeitenBleche and TraufSchuerze properties
    ''' below each select one ArtDerVerblechung value from it.
    ''' </summary>
    Public Property Verblechung As List(Of Verblechung)
        Get
            If Me.m_Verblechungen Is Nothing Then Me.m_Verblechungen = New List(Of Verblechung)
            Return Me.m_Verblechungen
        End Get
        Set(ByVal value As List(Of Verblechung))
            Me.m_Verblechungen = value
        End Set
    End Property
    ''' <summary>
    ''' Holds all brackets; BuegelOben, BuegelProfil and BuegelGlas select from it by
    ''' BuegelVariante.
    ''' </summary>
    Public Property Buegel As List(Of Buegel)
        Get
            If Me.m_Buegel Is Nothing Then Me.m_Buegel = New List(Of Buegel)
            Return Me.m_Buegel
        End Get
        Set(ByVal value As List(Of Buegel))
            Me.m_Buegel = value
        End Set
    End Property

    ''' <summary>
    ''' The loop variable Buegel hides the property of the same name inside the loop, so the body
    ''' refers to the current item, while Me.Buegel in the For Each header still names the stored
    ''' list.
    ''' </summary>
    Public ReadOnly Property BuegelOben As List(Of Buegel)
        Get
            Dim l_listeZuRueckgebendeBuegel As New List(Of Buegel)
            For Each Buegel As Buegel In Me.Buegel
                If Buegel.BuegelVariante = BuegelVariante.Oben Then
                    l_listeZuRueckgebendeBuegel.Add(Buegel)
                End If
            Next
            Return l_listeZuRueckgebendeBuegel
        End Get
    End Property
    Public ReadOnly Property BuegelProfil As List(Of Buegel)
        Get
            Dim l_listeZuRueckgebendeBuegel As New List(Of Buegel)
            For Each Buegel As Buegel In Me.Buegel
                If Buegel.BuegelVariante = BuegelVariante.Profil Then
                    l_listeZuRueckgebendeBuegel.Add(Buegel)
                End If
            Next
            Return l_listeZuRueckgebendeBuegel
        End Get
    End Property
    Public ReadOnly Property BuegelGlas As List(Of Buegel)
        Get
            Dim l_listeZuRueckgebendeBuegel As New List(Of Buegel)
            For Each Buegel As Buegel In Me.Buegel
                If Buegel.BuegelVariante = BuegelVariante.Glas Then
                    l_listeZuRueckgebendeBuegel.Add(Buegel)
                End If
            Next
            Return l_listeZuRueckgebendeBuegel
        End Get
    End Property


    ''' <summary>
    ''' Not created on demand: it stays Nothing until assigned, unlike the other construction list.
    ''' </summary>
    Public Property Querlattung As List(Of Dachkonstruktion)
        Get
            Return Me.m_Querlattung
        End Get
        Set(ByVal value As List(Of Dachkonstruktion))
            Me.m_Querlattung = value
        End Set
    End Property

    ''' <summary>
    ''' Each flashing filter scans the whole Verblechung list and returns a new list on every read.
    ''' A caller that reads it repeatedly in a loop should keep the result.
    ''' </summary>
    Public ReadOnly Property FirstBlecheLinks() As List(Of Verblechung)
        Get
            Dim t_verblechungsliste = New List(Of Verblechung)
            For Each l_verblechung As Verblechung In Me.Verblechung
                If l_verblechung.ArtDerVerblechung = ArtDerVerblechung.FirstBlechLinks Then
                    t_verblechungsliste.Add(l_verblechung)
                End If
            Next
            Return t_verblechungsliste
        End Get
    End Property
    Public ReadOnly Property FirstBlecheMitte() As List(Of Verblechung)
        Get
            Dim t_verblechungsliste = New List(Of Verblechung)
            For Each l_verblechung As Verblechung In Me.Verblechung
                If l_verblechung.ArtDerVerblechung = ArtDerVerblechung.FirstBlechMitte Then
                    t_verblechungsliste.Add(l_verblechung)
                End If
            Next
            Return t_verblechungsliste
        End Get
    End Property
    Public ReadOnly Property FirstBlecheRechts() As List(Of Verblechung)
        Get
            Dim t_verblechungsliste = New List(Of Verblechung)
            For Each l_verblechung As Verblechung In Me.Verblechung
                If l_verblechung.ArtDerVerblechung = ArtDerVerblechung.FirstBlechRechts Then
                    t_verblechungsliste.Add(l_verblechung)
                End If
            Next
            Return t_verblechungsliste
        End Get
    End Property
    ''' <summary>
    ''' A flashing counts as SeitenBlechLinks only by exact enum match; SeitenBlechObenLinks items
    ''' are returned by SeitenBlecheObenLinks and not here.
    ''' </summary>
    Public ReadOnly Property SeitenBlecheLinks() As List(Of Verblechung)
        Get
            Dim t_verblechungsliste = New List(Of Verblechung)
            For Each l_verblechung As Verblechung In Me.Verblechung
                If l_verblechung.ArtDerVerblechung = ArtDerVerblechung.SeitenBlechLinks Then
                    t_verblechungsliste.Add(l_verblechung)
                End If
            Next
            Return t_verblechungsliste
        End Get
    End Property
    Public ReadOnly Property SeitenBlecheRechts() As List(Of Verblechung)
        Get
            Dim t_verblechungsliste = New List(Of Verblechung)
            For Each l_verblechung As Verblechung In Me.Verblechung
                If l_verblechung.ArtDerVerblechung = ArtDerVerblechung.SeitenBlechRechts Then
                    t_verblechungsliste.Add(l_verblechung)
                End If
            Next
            Return t_verblechungsliste
        End Get
    End Property
    Public ReadOnly Property SeitenBlecheObenLinks() As List(Of Verblechung)
        Get
            Dim t_verblechungsliste = New List(Of Verblechung)
            For Each l_verblechung As Verblechung In Me.Verblechung
                If l_verblechung.ArtDerVerblechung = ArtDerVerblechung.SeitenBlechObenLinks Then
                    t_verblechungsliste.Add(l_verblechung)
                End If
            Next
            Return t_verblechungsliste
        End Get
    End Property
    Public ReadOnly Property SeitenBlecheObenRechts() As List(Of Verblechung)
        Get
            Dim t_verblechungsliste = New List(Of Verblechung)
            For Each l_verblechung As Verblechung In Me.Verblechung
                If l_verblechung.ArtDerVerblechung = ArtDerVerblechung.SeitenBlechObenRechts Then
                    t_verblechungsliste.Add(l_verblechung)
                End If
            Next
            Return t_verblechungsliste
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as the other flashing filters, selecting the eaves apron items (Traufschuerze).
    ''' </summary>
    Public ReadOnly Property TraufSchuerze() As List(Of Verblechung)
        Get
            Dim t_verblechungsliste = New List(Of Verblechung)
            For Each l_verblechung As Verblechung In Me.Verblechung
                If l_verblechung.ArtDerVerblechung = ArtDerVerblechung.Traufschuerze Then
                    t_verblechungsliste.Add(l_verblechung)
                End If
            Next
            Return t_verblechungsliste
        End Get
    End Property

    ''' <summary>
    ''' Not created on demand; reads return Nothing until a list is assigned.
    ''' </summary>
    Public Property ListeDachabmessungen As List(Of Item)
        Get
            Return Me.m_ListeDachabmessungen
        End Get
        Set(ByVal value As List(Of Item))
            Me.m_ListeDachabmessungen = value
        End Set
    End Property

    ''' <summary>
    ''' A plain stored flag; setting it has no other effect in this class.
    ''' </summary>
    Public Property VerwerfeModuleUndStoerobjekteBeimNeuZeichnen As Boolean
        Get
            Return m_VerwerfeModuleUndStoerobjekteBeimNeuZeichnen
        End Get
        Set(ByVal value As Boolean)
            m_VerwerfeModuleUndStoerobjekteBeimNeuZeichnen = value
        End Set
    End Property
    Public Property DachMussNeugezeichnetWerden As Boolean
        Get
            Return m_DachMussNeugezeichnetWerden
        End Get
        Set(ByVal value As Boolean)
            m_DachMussNeugezeichnetWerden = value
        End Set
    End Property
    ''' <summary>
    ''' Set and read only through this property; nothing here sets it automatically.
    ''' </summary>
    Public Property StatikUngueltig_WegenStandortAenderung As Boolean
        Get
            Return m_StatikUngueltig_WegenStandortAenderung
        End Get
        Set(ByVal value As Boolean)
            m_StatikUngueltig_WegenStandortAenderung = value
        End Set
    End Property

    Public Property StatikUngueltig_DurchAenderungNeigungOderAusrichtung As Boolean
        Get
            Return m_StatikUngueltig_DurchAenderungNeigungOderAusrichtung
        End Get
        Set(ByVal value As Boolean)
            m_StatikUngueltig_DurchAenderungNeigungOderAusrichtung = value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the other two statics flags, the Gestellsystem setter also writes this one.
    ''' </summary>
    Public Property StatikUngueltig_GeneratorDatenAenderung As Boolean
        Get
            Return m_StatikUngueltig_GeneratorDatenAenderung
        End Get
        Set(ByVal value As Boolean)
            m_StatikUngueltig_GeneratorDatenAenderung = value
        End Set
    End Property


    ''' <summary>
    ''' When both the new and the stored system are not Nothing, the flag becomes True if their
    ''' runtime types differ or their ToString texts differ, and False otherwise. If either is
    ''' Nothing, the flag is left as it was, so the first assignment or clearing the system never
    ''' marks the statics stale.
    ''' </summary>
    Public Overridable Property Gestellsystem As IGestellsystem
        Get
            Return m_Gestellsystem
        End Get
        Set(ByVal value As IGestellsystem)
            If Not value Is Nothing Then
                If Not Me.m_Gestellsystem Is Nothing Then
                    ' The type is compared first, so ToString texts of two different classes are
                    ' never compared with each other.
                    If value.GetType <> Me.m_Gestellsystem.GetType Then
                        Me.StatikUngueltig_GeneratorDatenAenderung = True
                    ElseIf value.ToString <> Me.m_Gestellsystem.ToString Then
                        Me.StatikUngueltig_GeneratorDatenAenderung = True
                    Else
                        ' Assigning an equal system clears the flag, even if it was True before.
                        ' For example, changing the system from A to B sets True, and then
                        ' assigning another B with the same text sets False.
                        Me.StatikUngueltig_GeneratorDatenAenderung = False
                    End If
                End If
            End If

            ' Stored in every case, Nothing included, after the comparison has used the old value.
            m_Gestellsystem = value
        End Set
    End Property

    Public Property Breitengrad As Single
        Get
            Return m_Breitengrad
        End Get
        Set(ByVal value As Single)
            m_Breitengrad = value
        End Set
    End Property


    Public Property StatikNeuBerechnenNotwendig As Boolean
        Get
            Return m_StatikNeuBerechnenNotwendig
        End Get
        Set(ByVal value As Boolean)
            m_StatikNeuBerechnenNotwendig = value
        End Set
    End Property

    ''' <summary>
    ''' Converts the width of Dachflaeche to Decimal. The Decimal constructor throws
    ''' OverflowException for NaN, infinity or values outside the Decimal range.
    ''' </summary>
    Public ReadOnly Property dachBreite_mm As Decimal
        Get
            Return New Decimal(Me.Dachflaeche.Width)
        End Get
    End Property

    ''' <summary>
    ''' Same conversion as dachBreite_mm, using the height.
    ''' </summary>
    Public ReadOnly Property dachTiefe_mm As Decimal
        Get
            Return New Decimal(Me.Dachflaeche.Height)
        End Get
    End Property

    ''' <summary>
    ''' Measures the bounding box of the polygon from getDachPunkteFuerDachabmessungen_mm, so
    ''' non-rectangular outlines give their full extent. For example, points (0,0), (1000,0) and
    ''' (500,800) give 1000 by 800. The Using block disposes the GraphicsPath even when AddPolygon
    ''' throws.
    ''' </summary>
    Public ReadOnly Property dachAbmessungen_mm As SizeF
        Get
            Using l_path As New GraphicsPath
                l_path.AddPolygon(Me.getDachPunkteFuerDachabmessungen_mm.ToArray)
                ' GetBounds is called twice on the same unchanged path, so width and height come
                ' from the same rectangle.
                Return New SizeF(l_path.GetBounds.Width, l_path.GetBounds.Height)
            End Using
        End Get
    End Property

    ''' <summary>
    ''' True only for SPARRENDACH; every other construction type gives False.
    ''' </summary>
    Public ReadOnly Property SparrenDach As Boolean
        Get
            If Me.Dachkonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH Then
                Return True
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' For FLACHDACH or FASSADE, a non-rafter construction always reports 180 and a rafter roof
    ''' reports the stored azimuth. Every other roof type reports the stored azimuth. For example,
    ''' with 135 stored, a flat purlin roof gives 180, a flat rafter roof gives 135 and a pitched
    ''' roof gives 135.
    ''' </summary>
    Public ReadOnly Property GeneratorAusrichtung_grad As Integer
        Get
            If Me.Dachart = Galnelio.Typ.Dachart.FLACHDACH OrElse Me.Dachart = Galnelio.Typ.Dachart.FASSADE Then
                If Me.SparrenDach Then
                    Return Me.m_Ausrichtung_grad
                End If
                Return 180
            End If
            Return Me.m_Ausrichtung_grad
        End Get
    End Property

    ''' <summary>
    ''' The four margins are stored as plain Double values with no range check; negative values are
    ''' accepted.
    ''' </summary>
    Public Property RandLinks_m As Double
        Get
            Return m_RandLinks_m
        End Get
        Set(ByVal value As Double)
            m_RandLinks_m = value
        End Set
    End Property
    Public Property RandOben_m As Double
        Get
            Return m_RandOben_m
        End Get
        Set(ByVal value As Double)
            m_RandOben_m = value
        End Set
    End Property
    Public Property RandRechts_m As Double
        Get
            Return m_RandRechts_m
        End Get
        Set(ByVal value As Double)
            m_RandRechts_m = value
        End Set
    End Property
    Public Property RandUnten_m As Double
        Get
            Return m_RandUnten_m
        End Get
        Set(ByVal value As Double)
            m_RandUnten_m = value
        End Set
    End Property

    ''' <summary>
    ''' Stored without any check, so zero or negative factors are accepted as they are.
    ''' </summary>
    Public Property ScaleFactor As Single
        Get
            Return m_ScaleFactor
        End Get
        Set(ByVal value As Single)
            m_ScaleFactor = value
        End Set
    End Property

#End Region

End Class
End Namespace
#End Region
