Namespace Galnelio.Datentypen
    Partial Public Class MPPTracker
        ' Die Werte des Trackers unter den Namen der Wechselrichtermaske (FrmWechselrichter.5.vb).
        Public ReadOnly Property AnzahlMPPTracker As Integer
            Get
                Return 1
            End Get
        End Property
        Public ReadOnly Property MinimaleEingangsspannungMPPT_Vdc As Decimal
            Get
                Return UMppMinVolllast
            End Get
        End Property
        Public ReadOnly Property MaximaleEingangsspannungMPPT_Vdc As Decimal
            Get
                Return UMppMaxVolllast
            End Get
        End Property
        Public ReadOnly Property MaxEingangsstrom_Idc As Decimal
            Get
                Return IdcMax_A
            End Get
        End Property
        Public ReadOnly Property Kurzschlussstrom_Idc As Decimal
            Get
                Return MaxKurzschlussstrom
            End Get
        End Property
        ' Die kleinste und größte Leistung im MPP-Bereich; 0, bis die Daten sie setzen.
        Public Property MPPMinimalLeistung As Decimal
        Public Property MPPMaximalLeistung As Decimal
    End Class
End Namespace

Namespace Galnelio
    ''' <summary>Die Grundschrift der Masken (die Standardschrift der Steuerelemente).</summary>
    Public Module Grundschrift
        Public ReadOnly Property basisFont As System.Drawing.Font
            Get
                Return System.Windows.Forms.Control.DefaultFont
            End Get
        End Property
    End Module
End Namespace

Namespace Galnelio.Artikel
    Partial Public Class Wechselrichter
        ''' <summary>Geschrieben nach den Aufrufern (PVscout/FrmWechselrichter.2.vb): die Details des Wechselrichters (seine Typbezeichnung).</summary>
        Public ReadOnly Property details As String
            Get
                Return Typbezeichnung
            End Get
        End Property

        ''' <summary>Geschrieben nach dem Aufrufer (FrmWechselrichter.6.vb, buEditNichtEigeneWR_Click); nichts erreicht ihn: das Netz, in das der Wechselrichter einspeist, mit seiner Kennung (0, bis Daten sie setzen).</summary>
        Public Property Netz As New NetzEintrag

        Public Class NetzEintrag
            Public Property ObjectID As Integer
        End Class
    End Class

    Partial Public Class Verbindung
        ''' <summary>Geschrieben nach den Aufrufern (FrmYSteckerInfo.vb): die Stelle der Anschlussart in der Liste der Anschlusstypen (-1 ohne sie).</summary>
        Public ReadOnly Property AnschlussTyp As Integer
            Get
                Return Galnelio.Typ.Anschluss.getAnschlusstypen().IndexOf(Anschlussart)
            End Get
        End Property
    End Class
End Namespace

Namespace Galnelio.Typ
    Partial Public Class Anschluss
        ''' <summary>Geschrieben nach den Aufrufern (FrmYSteckerInfo.vb): der Name (Textschlüssel) des Anschlusstyps.</summary>
        Public ReadOnly Property name As String
            Get
                Return TextKey
            End Get
        End Property
    End Class
End Namespace
