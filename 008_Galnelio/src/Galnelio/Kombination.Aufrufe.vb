Namespace Galnelio

    Partial Public Class Kombination

        ''' <summary>
        ''' Aus dem Aufrufer (New) geschrieben: die Kombination hat außer ihren drei Listen keine
        ''' Werte mit eigener Anfangsbelegung; die Listen entstehen mit der ersten Verschaltung
        ''' (addVerschaltung), bis dahin bleiben sie Nothing.
        ''' </summary>
        Private Sub init()
        End Sub

    End Class

    Partial Public Class Verschaltung

        ' Die Posten, die calcBillOfMaterials (Kombination.3) je Verschaltung in die Stückliste
        ' bucht, aus ihren Aufrufern geschrieben: gehaltene Werte, Nothing (nichts zu buchen), bis
        ' die Auslegung sie setzt.

        ''' <summary>Der Modulwechselrichter, der je Strang gebucht wird.</summary>
        Public Property Modulwechselrichter As Artikel.Artikel
        ''' <summary>Der Wechselrichter mit seiner Anzahl je Strang.</summary>
        Public Property WR As Stueckliste.BillOfMaterialsItem
        ''' <summary>Der Datensammler mit seiner Anzahl je Strang.</summary>
        Public Property DatenSammler As Stueckliste.BillOfMaterialsItem
        ''' <summary>Der AC-Anschlussartikel, der einmal gebucht wird.</summary>
        Public Property AC_Coj2 As Artikel.Artikel
        ''' <summary>Der MPP-Kombinierer mit seiner Anzahl je Strang.</summary>
        Public Property kombiniererMPP As Stueckliste.BillOfMaterialsItem
        ''' <summary>Das MPP-Kabel mit seiner Länge (Anzahl) je Strang.</summary>
        Public Property MppKabel As Stueckliste.BillOfMaterialsItem
        ''' <summary>Die Strangeinträge mit ihrer Modulanzahl (der erste gibt die Module je Strang).</summary>
        Public Property StringModule As New List(Of Stueckliste.BillOfMaterialsItem)
        ''' <summary>Stecker und Buchse der AC-Verbindung mit ihrer Anzahl je Strang.</summary>
        Public Property AcVerbindung As Global.Datentypen.SteckerBuchse
        ''' <summary>Stecker und Buchse der DC-Verbindung mit ihrer Anzahl je Strang.</summary>
        Public Property DcVerbindung As Global.Datentypen.SteckerBuchse

    End Class

End Namespace

Namespace Galnelio.Artikel

    Partial Public Class Verbindung

        ''' <summary>
        ''' Aus dem Aufrufer (Kombination.3: MC4-Stecker und -Buchse je Kabelstrecke) geschrieben:
        ''' eine Verbindung des Anschlusssystems p_Anschlussart als Stecker oder Buchse.
        ''' </summary>
        Public Sub New(ByVal p_Anschlussart As Galnelio.Typ.Anschluss, ByVal p_Steckertyp As Galnelio.Typ.Stecker)
            Me.New()
            Me.Anschlussart = p_Anschlussart
            Me.Steckertyp = p_Steckertyp
        End Sub

    End Class

    Partial Public Class Freischalter

        ''' <summary>Aus dem Aufrufer (PrintRangeDCPlan.9) geschrieben: die Eingänge (Stränge) des Freischalters.</summary>
        Public ReadOnly Property AnzahlEingaenge As Integer
            Get
                Return Me.StranganzahlMax_Eingang
            End Get
        End Property

        ''' <summary>
        ''' Aus dem Aufrufer (Kombination.3) geschrieben: der Posten, unter dem der gefundene
        ''' DC-Freischalter in die Stückliste geht, der Freischalter selbst, einmal.
        ''' </summary>
        Public ReadOnly Property Zubehoer As Stueckliste.BillOfMaterialsItem
            Get
                Return New Stueckliste.BillOfMaterialsItem(-1, 1D, 1D, Me, -1)
            End Get
        End Property

    End Class

    Partial Public Class Wechselrichter

        ''' <summary>
        ''' Aus dem Aufrufer (Kombination.2, Schieflast je Phase) geschrieben: die AC-Nennleistung
        ''' des Wechselrichters in W.
        ''' </summary>
        Public ReadOnly Property P As Decimal
            Get
                Return PacNenn_VA
            End Get
        End Property

    End Class

End Namespace
