Partial Public Class FrmWechselrichter

    ' Geschrieben nach den Aufrufern (FrmWechselrichter.4.vb).

    ''' <summary>Die Maske ist im Bearbeitungsmodus (Eingaben änderbar).</summary>
    Private m_Bearbeitungsmodus As Boolean

    Private Sub setzeBearbeitungsmodus(ByVal p_Bearbeiten As Boolean)
        m_Bearbeitungsmodus = p_Bearbeiten
    End Sub

    ''' <summary>Zeigt einen abgefangenen Fehler mit Titel und Text.</summary>
    Private Sub handleException(ByVal p_Exception As Exception, ByVal p_Titel As String, ByVal p_Text As String)
        System.Windows.Forms.MessageBox.Show(p_Text & vbNewLine & p_Exception.Message, p_Titel)
    End Sub

    ''' <summary>Die verborgenen Texte der Maske nach ihrer Nummer; entschlüsselt nichts.</summary>
    Private NotInheritable Class Localisation
        Public Shared Function get_I18NString(ByVal p_Nummer As Integer) As String
            Return CStr(p_Nummer)
        End Function
    End Class

End Class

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

Partial Public Class FrmWechselrichter

    ' Geschrieben nach den Aufrufern (PVscout/FrmWechselrichter.2.vb).

    ''' <summary>Der angemeldete Benutzer (der Windows-Benutzer), dem eine Kopie gehört.</summary>
    Private NotInheritable Class Functions
        Public Shared Function getCurrentBenutzer() As String
            Return Environment.UserName
        End Function
    End Class

    ''' <summary>Die Details des gewählten Wechselrichters, die die Maske zeigt.</summary>
    Private m_Details As String = String.Empty

    Private Sub zeigeDetails(ByVal p_Details As String)
        m_Details = If(p_Details, String.Empty)
    End Sub

End Class

Namespace Galnelio.Artikel
    Partial Public Class Wechselrichter
        ''' <summary>Geschrieben nach den Aufrufern (PVscout/FrmWechselrichter.2.vb): die Details des Wechselrichters (seine Typbezeichnung).</summary>
        Public ReadOnly Property details As String
            Get
                Return Typbezeichnung
            End Get
        End Property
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
