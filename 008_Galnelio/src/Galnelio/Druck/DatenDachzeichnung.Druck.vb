Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Galnelio.Dachzeichnung

Namespace PVscout.Dachzeichnung

    ' Werte der Dachzeichnung, die die Ausdrucke (Dachzeichnung, Zusammenfassung) lesen, von ihren
    ' Aufrufern her geschrieben: Pfade aus den Regionen, die die Zeichnung hält; was keine Quelle in
    ' ihr hat, ist ein gehaltener Wert (leer, bis die Eingabe ihn setzt).
    Partial Public Class DatenDachzeichnung

        ''' <summary>Die Schienen des Gestells (seine Träger).</summary>
        Public Function getGestellSchienen(ByVal p_wunschIndex As Integer) As GraphicsPath()
            Return Me.getEckpunkteVonLinksUnten_m(ArtDerRegions.Traeger, p_wunschIndex, False)
        End Function

        ''' <summary>Die Konterlattung: sie liegt auf den Sparren.</summary>
        Public Function getKonterlattung() As GraphicsPath()
            Return Me.getEckpunkteVonLinksUnten_m(ArtDerRegions.Sparren, -1, False)
        End Function

        ''' <summary>Die Flächen der hochkant liegenden Module.</summary>
        Public Function getModulflaechenHochkant(ByVal p_wunschIndex As Integer) As GraphicsPath()
            Return Me.getPVModuleHochEckpunkteVonLinksUnten_m(p_wunschIndex)
        End Function

        ''' <summary>Die Flächen der quer liegenden Module.</summary>
        Public Function getModulflaechenQuer(ByVal p_wunschIndex As Integer) As GraphicsPath()
            Return Me.getPVModuleQuerEckpunkteVonLinksUnten_m(p_wunschIndex)
        End Function

        ''' <summary>Die Maßpfeile an der Seite: die senkrechten Maßpfeile der Zeichnung und die seitlich bemaßten Pfade, wie druckeMasspfeile sie zeichnet.</summary>
        Public Function getMasspfeileSeite() As GraphicsPath()
            Return Me.PfadeVertikal.Concat(Me.PfadeSeite).ToArray()
        End Function

        ''' <summary>Die Maßpfeile unten: die waagerechten Maßpfeile der Zeichnung (die Maßkette unter dem Dach).</summary>
        Public Function getMasspfeileUnten() As GraphicsPath()
            Return Me.PfadeHorizontal
        End Function

        ''' <summary>Die schrägen Maßpfeile: die Zeichnung hält keine.</summary>
        Public Function getMasspfeileSchraeg() As GraphicsPath()
            Return New GraphicsPath() {}
        End Function

        ''' <summary>Der Lageplan: die Eckpunkte des Dachs (Nothing ohne Eckpunkteliste).</summary>
        Public ReadOnly Property Lageplan As Object
            Get
                Return Me.getDachEckpunkteVonLinksUnten_m()
            End Get
        End Property

        ''' <summary>Die Auslegungsblöcke: je Wechselrichter, an den Module des Dachs verschaltet sind, ein Eintrag (getStrangverschaltungWechselrichter).</summary>
        Public ReadOnly Property Auslegungsblock As IList
            Get
                Return Me.getStrangverschaltungWechselrichter()
            End Get
        End Property

        ''' <summary>Die Strangverschaltung, die zur Zeichnung gehört.</summary>
        Public Property Strangverschaltung As Object

        ''' <summary>Die Sockelhöhe des Gebäudes (mm) und ob die Anlage am Boden steht.</summary>
        Public Property Sockelhoehe As Decimal
        Public Property Bodenmontage As Boolean

    End Class

End Namespace
