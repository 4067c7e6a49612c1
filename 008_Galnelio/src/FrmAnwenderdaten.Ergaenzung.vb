' Edits the project's user data in a form and reads each field back through read-only properties.
' Postcode and town share one text box: the constructor joins them, and Postleitzahl and Ort split
' the box again at its first space. Fields the form does not edit are passed through from the held
' Anwenderdaten. Extra print and layout fields are plain properties. Three checks tie logo, print
' position and country release to the full licence.
Partial Public Class FrmAnwenderdaten

    ' Used by ModPVscout.24.vb g_dlgMain_SetzeAnwenderdaten: the dialog starts
    ' with the project's user data and hands back each field under the name the caller reads; the
    ' fields the form shows (company, contact, street, postcode and town, e-mail, fax, country) come
    ' from its text boxes, the others stay as they were.
    Private m_Anwenderdaten As Galnelio.Kontakt.Anwenderdaten

    Public Sub New(ByVal p_Owner As Object, ByVal p_Titel As String, ByVal p_Anwenderdaten As Galnelio.Kontakt.Anwenderdaten)
        InitializeComponent()
        ' A Nothing argument becomes a new Anwenderdaten, so the reads below and the pass-through
        ' properties such as Internetadresse and BIC always work on an object.
        m_Anwenderdaten = If(p_Anwenderdaten, New Galnelio.Kontakt.Anwenderdaten)
        m_bmp = m_Anwenderdaten.Logo
        Me.ShowOkButton = True
        Me.Telefon.Text = m_Anwenderdaten.Telefon
        Me.Ansprechpartner.Text = m_Anwenderdaten.Ansprechpartner
        Me.Firma.Text = m_Anwenderdaten.Name
        Me.Firma2.Text = m_Anwenderdaten.Name2
        Me.Adresse.Text = m_Anwenderdaten.Strasse
        ' Joins postcode and town with one space and trims the result, e.g. "12345" and "Berlin"
        ' give "12345 Berlin"; if one of them is empty, the trim leaves only the other.
        Me.PLZOrt.Text = (m_Anwenderdaten.Postleitzahl & " " & m_Anwenderdaten.Ort).Trim()
        Me.E_Mail.Text = m_Anwenderdaten.Email
        Me.Telefax.Text = m_Anwenderdaten.Fax
        Me.Country.Text = m_Anwenderdaten.Land
    End Sub

    Public ReadOnly Property Anwendername As String
        Get
            Return Me.Ansprechpartner.Text
        End Get
    End Property

    Public ReadOnly Property Unternehmen As String
        Get
            Return Me.Firma.Text
        End Get
    End Property

    Public ReadOnly Property Abteilung As String
        Get
            Return Me.Firma2.Text
        End Get
    End Property

    Public ReadOnly Property Strasse As String
        Get
            Return Me.Adresse.Text
        End Get
    End Property

    Public ReadOnly Property Postleitzahl As String
        Get
            ' The postcode is the text before the first space: "12345 Berlin Mitte" gives "12345";
            ' a text with no space gives the whole text, and an empty box gives "".
            Return Me.PLZOrt.Text.Split(" "c)(0)
        End Get
    End Property

    Public ReadOnly Property Ort As String
        Get
            ' The town is whatever follows that first part, trimmed: "12345 Berlin Mitte" gives
            ' "Berlin Mitte", a double space is absorbed by the trim, and a text with no space
            ' gives "".
            Return Me.PLZOrt.Text.Substring(Me.PLZOrt.Text.Split(" "c)(0).Length).Trim()
        End Get
    End Property

    Public ReadOnly Property Email As String
        Get
            Return Me.E_Mail.Text
        End Get
    End Property

    Public ReadOnly Property Fax As String
        Get
            Return Me.Telefax.Text
        End Get
    End Property

    ''' <summary>
    ''' Not shown in the form: read from the held Anwenderdaten, as are the tax and bank fields
    ''' below.
    ''' </summary>
    Public ReadOnly Property Internetadresse As String
        Get
            Return m_Anwenderdaten.Internet
        End Get
    End Property

    Public ReadOnly Property Ustd_Idnummer As String
        Get
            Return m_Anwenderdaten.UStID
        End Get
    End Property

    Public ReadOnly Property BIC As String
        Get
            Return m_Anwenderdaten.BIC
        End Get
    End Property

    Public ReadOnly Property IBAN As String
        Get
            Return m_Anwenderdaten.IBAN
        End Get
    End Property

    Public ReadOnly Property Bankinstitut As String
        Get
            Return m_Anwenderdaten.NameDerBank
        End Get
    End Property

    ''' <summary>
    ''' The logo taken from the Anwenderdaten in the constructor and held in m_bmp.
    ''' </summary>
    Public ReadOnly Property Logo As Bitmap
        Get
            Return m_bmp
        End Get
    End Property

    Public ReadOnly Property Land As String
        Get
            Return Me.Country.Text
        End Get
    End Property

    ' Fields that Anwenderdaten does not hold (see its constructor): held here, empty until set.
    Public Property Rechtsform As String
    Public Property Kreis As String
    Public Property Geschaeftsfuehrer As String
    Public Property Landstrasse As String
    Public Property Landpostleitzahl As String
    Public Property Landort As String
    Public Property Kopfzeile As String
    Public Property Kopflogogroesse As String
    Public Property Textformgroesse As String
    Public Property Fusszeile As String
    Public Property Fusslogogroesse As String
    Public Property Dachplan1_Skalierung As String

    ''' <summary>Firmenlogo, Druckposition und Länderfreigabe der Anwenderdaten gehören zur Vollversion (ohne Lizenz nicht; init).</summary>
    Private Function isLogoFreigeschaltet() As Boolean
        Return Galnelio.Lizenz.LizenzInfo.istVollversion()
    End Function

    ''' <summary>
    ''' Same check as for the logo: all three answer with LizenzInfo.istVollversion, so one licence
    ''' state unlocks or locks them together.
    ''' </summary>
    Private Function isDruckpositionFreigeschaltet() As Boolean
        Return Galnelio.Lizenz.LizenzInfo.istVollversion()
    End Function

    Private Function isLaenderfreigabeFreigeschaltet() As Boolean
        Return Galnelio.Lizenz.LizenzInfo.istVollversion()
    End Function

End Class
