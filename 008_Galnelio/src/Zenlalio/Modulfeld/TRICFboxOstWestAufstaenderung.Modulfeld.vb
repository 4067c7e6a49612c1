Namespace Zenlalio.Modulfeld

    ' Members the TRICF box east-west field calls and that no file declares; written from its
    ' callers. Counts and spacings with no source in the drawing are held (0 until set).
    Partial Public Class TRICFboxOstWestAufstaenderung

        ' A unit starts a column or row when its gap to the upper/left neighbour is more than the
        ' regular one.
        Private Class EinrueckstandOben
            Public Const Bündig As Global.Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende = Global.Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Normal
        End Class
        Private Class EinrueckstandLinks
            Public Const Bündig As Global.Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende = Global.Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende.Normal
        End Class

        ' The module's field data mark its area.
        Private Sub setzeBereichDesModuls(ByVal p_Modul As Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF, ByVal p_Daten As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Modulfelddaten)
            p_Modul.Modulfelddaten = p_Daten
        End Sub

        ' The clamp of a TRICF module fastens the roof's module.
        Private Sub SetzeTricfKlemmenInModul(ByVal p_Modul As Galnelio.Dachzeichnung.Controls.PVModul, ByVal p_Klemme As Object)
            p_Modul.Modulbefestigung = p_Klemme
        End Sub

        ' The supports (one under each half column) and the cuts at the expansion joints are laid with
        ' the ground rails (.2, setzeBodenschienenMuster2; .3 SchieneNachDehungsfugeBauen), and the
        ' support count reads Stuetzen: nothing is left for these two steps.
        Private Sub setzeGenerarorEinheitStuetzen(ByVal p_Einheit As Object, ByVal p_Laenge As Double, ByVal p_Breite As Double)
        End Sub
        Private Sub setzeDehnungsfugen()
        End Sub
        ' Each support takes the load area of the module laid on it (.2), by which the ballast (.4)
        ' counts the supports of a module's load area.
        Private Sub setzeStuetzen()
            For Each m As Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF In Me.PvModuleTRICF
                If m.Stuetze IsNot Nothing Then m.Stuetze.Lastbereich = m.Lastbereich
            Next
        End Sub
        ' Each TRICF module gets the system's middle clamp for the module, which
        ' setzeGestellsystemInRoofelemente hands to the roof's module as its fastening.
        Private Sub setzeKlemmen()
            Dim klemme As Object = Me.Gestellsystem.getMittelKlemme(Me.Gestellsystem.Modul)
            For Each m As Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF In Me.PvModuleTRICF
                m.TRICFKlemme = klemme
            Next
        End Sub

        Public Property AnzahlSchienenKurz As Integer
        Public Property AnzahlSchienenLang As Integer
        Public Property QuerAbstandHorizontal_mm As Double
        Public Property QuerAbstandVertikal_mm As Double

        ' No cut list is held: no smallest mounting rail is found (Nothing). The ground-rail pattern
        ' is the field's own (.2): the ground rails along the units' columns, cut at the expansion
        ' joints, and a support under each half column, with the system's rail width and row gap.
        Private Class Schnittoptimierung
            Public Shared Function KleinsteMontageschiene(ByVal p_Schienentyp As Object) As Galnelio.Dachzeichnung.Controls.Rail
                Return Nothing
            End Function
        End Class
        Private Sub setzeBodenschienenMuster2(ByVal p_Montageschiene As Galnelio.Dachzeichnung.Controls.Rail, ByVal p_KurzeSchiene As Galnelio.Dachzeichnung.Controls.Rail, ByVal p_AbstandHorizontal_mm As Double, ByVal p_AbstandVertikal_mm As Double, ByVal p_EinrueckungProzent As Double)
            Me.setzeBodenschienen(Me.Gestellsystem.SchienenbreiteEindimensional_m, Me.Gestellsystem.VertikalAbstand_m(Me.ModulausrichtungHochkant), Me.RoofElemente, Me.Skalierungsfaktor, Me.MaximaleHoehe_m)
        End Sub

    End Class

End Namespace

Namespace PVscout.Gestellsystem.Zenlalio

    ' Written from the TRICF box fields' callers (Zenlalio/Modulfeld/TRICFbox*.vb): module size by
    ' orientation from the effective module size, the spacings from the system's gaps; the short
    ' rail type is held.
    Partial Public Class TRICFboxOstWestAufstaenderung
        Public Property TypeKurzeSchiene As Object
        Public ReadOnly Property PVModulSize(ByVal p_Hochkant As Boolean) As System.Drawing.SizeF
            Get
                Return Me.ModulAbmessungEffektiv_m(p_Hochkant)
            End Get
        End Property
        ' Module length and width in cm.
        Public ReadOnly Property Laenge(ByVal p_Hochkant As Boolean) As Decimal
            Get
                Return CDec(Me.ModulAbmessungEffektiv_m(p_Hochkant).Height * 100)
            End Get
        End Property
        Public ReadOnly Property Breite(ByVal p_Hochkant As Boolean) As Decimal
            Get
                Return CDec(Me.ModulAbmessungEffektiv_m(p_Hochkant).Width * 100)
            End Get
        End Property
        Public Class Abstandsdaten
            Public zusatzAbstandZwischenAllenModulen As Single
        End Class
        Public ReadOnly Property AbstandsDatenFuerModulabstandFaktor100(ByVal p_Hochkant As Boolean) As Abstandsdaten
            Get
                Return New Abstandsdaten With {.zusatzAbstandZwischenAllenModulen = CSng(Me.VertikalAbstand_m(p_Hochkant))}
            End Get
        End Property
        Public ReadOnly Property AbstandsDatenFuerModulabstandHorizontalFaktor100(ByVal p_Hochkant As Boolean) As Abstandsdaten
            Get
                Return New Abstandsdaten With {.zusatzAbstandZwischenAllenModulen = CSng(Me.HorizontalAbstand_m(p_Hochkant))}
            End Get
        End Property
    End Class

    ' Written from the TRICF box south field's callers (TRICFboxSuedAufstaenderung*.vb): the
    ' support distances front/back in cm and the ballast of a module (no table by area, zones and
    ' counts is held: the held value is given); held, 0 until set.
    Partial Public Class TRICFboxSuedAufstaenderung
        Public Property AbstandVorne_cm As Decimal
        Public Property AbstandHinten_cm As Decimal
        Public Property BallastProModul_kg As Double
        Public Function getAbstandVorne(ByVal p_Modul As Object) As Decimal
            Return Me.AbstandVorne_cm
        End Function
        Public Function getAbstandHinten(ByVal p_Modul As Object) As Decimal
            Return Me.AbstandHinten_cm
        End Function
        Public Function getBallast_kg(ByVal p_Bereich As BasisGestellZenlalio.Bereich, ByVal p_mitRueckwand As Boolean, ByVal p_Gebaeudehoehe_m As Double, ByVal p_Windlastzone As Object, ByVal p_Schneelastzone As Object, ByVal p_Gelaendekategorie As Object, ByVal p_AnzahlStuetzen As Integer, ByVal p_AnzahlModule As Integer) As Double
            Return Me.BallastProModul_kg
        End Function
    End Class

End Namespace

Namespace Zenlalio.Dachzeichnung.Controls
    ' Written from the TRICF fields' callers: the module's statics record, its ballast record and
    ' its clamp; held (Nothing until set).
    Partial Public Class PVModulTRICF
        Public Property Statikdaten As Object
        Public Property pwZehrBallast As PVscout.Gestellsystem.Zenlalio.Ballastierung
        Public Property TRICFKlemme As Object
        Public Function getTRICFKlemme() As Object
            Return Me.TRICFKlemme
        End Function
        ' Sets the module's area (its setter keeps the lowest area met), TRICF duo east-west .5.
        Public Sub BereichSetzen(ByVal p_Bereich As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich)
            Me.Bereich = p_Bereich
        End Sub
        ' Read by the TRICF box south field's storm areas (.8): the module field of the drawing it lies in,
        ' whether it is still being placed, its module preset and its storm exposure; held.
        Public Property Dachelement As Object
        Public Property InitPhase As Boolean
        Public Property NurModulvorgabe As Integer
        Public Property IstSturmgefaehrdet As Boolean
        ' The module's y in mm, and whether its row lies on a support's segment (its x span, in mm, meets
        ' the segment's), TRICF box east-west .2.
        Public ReadOnly Property y_mm As Single
            Get
                Return Me.PositionInMM.Y
            End Get
        End Property
        Public Function ZeileIstAufLocalStrecke(ByVal p_Strecke As Galnelio.Dachzeichnung.Strecke, ByVal p_Stuetze As Galnelio.Dachzeichnung.Controls.Rail) As Boolean
            Return Me.PositionInMM.X < p_Strecke.Ende AndAlso Me.PositionInMM.X + Me.sizeInMM.Width > p_Strecke.Start
        End Function
        ' The module's load area (TRICF box east-west ballast, .4): its area.
        Public ReadOnly Property Lastbereich As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich
            Get
                Return Me.Bereich
            End Get
        End Property
        ' The module's chosen area (TRICF box east-west .7): its area, set as Bereich is.
        Public Property Bereichsauswahl As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich
            Get
                Return Me.Bereich
            End Get
            Set(ByVal value As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich)
                Me.Bereich = value
            End Set
        End Property
        ' The area of the module's grid cell and its number (TRICF box south, older split .4); held.
        Public Property RasterBereich As PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich = PVscout.Gestellsystem.Zenlalio.BasisGestellZenlalio.Bereich.Normal
        Public Property RasterBereichNummer As Integer
        ' The module's depth north to south in the drawing, in cm (TRICF duo south, .5).
        Public ReadOnly Property Tiefe As Double
            Get
                Return Me.sizeInMM.Height / 10.0
            End Get
        End Property
    End Class
End Namespace
