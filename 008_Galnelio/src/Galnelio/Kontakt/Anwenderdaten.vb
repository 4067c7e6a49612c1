' Extends Kontakt with a contact person, offer text, web address, bank data, register and tax
' numbers, a logo, a print position, five discount rates, a VAT rate and an optional Land value.
' Each value sits in an m_ field behind a plain property, and the serialization part of the class
' reads and writes those same fields. The shared Equals compares every field after the base
' comparison. isNullOrEmpty uses Equals against a freshly built EmptyElement, so whatever Equals
' checks also decides emptiness. The long constructor maps a dialog's field list onto the base
' constructor and these properties.
Namespace Galnelio.Kontakt
''' <summary>
''' Zusätzliche Daten für Rechnungen und Angebote, die ein Kontakt nicht hat
''' </summary>
Partial Public Class Anwenderdaten
    Inherits Kontakt

    ''' <summary>
    ''' Optional; when Nothing, WriteXml writes no LandLaenderfreigabe element.
    ''' </summary>
    Private m_LandLaenderfreigabe As Galnelio.Artikel.Laenderfreigabe.Land
    ''' <summary>
    ''' Defaults to Links (0) until set.
    ''' </summary>
    Private m_Druckposition As enumAnwenderdatenDruckposition
    Private m_Ansprechpartner As String
    Private m_Angebotstext As String
    Private m_Internet As String
    Private m_NameDerBank As String
    Private m_BLZ As String
    Private m_Kontonummer As String
    Private m_BIC As String
    Private m_IBAN As String
    Private m_HRB As String
    Private m_UStID As String
    Private m_SteuerNummer As String
    Private m_Logo As Bitmap
    Private m_MarktpartnerID As String
    Private m_NiederlassungsNummer As String
    Private m_VertriebsgesellschaftKuerzel As String
    ''' <summary>
    ''' The rate fields start at 0.0 and change only through their properties or ReadXml; no range
    ''' is enforced anywhere here.
    ''' </summary>
    Private m_RabattWechselrichter As Double
    Private m_MWST As Double
    Private m_RabattPVModule As Double
    Private m_RabattGestell As Double
    Private m_RabattSpeicher As Double
    Private m_RabattSonstiges As Double

    ' Used by Projekt.4.vb: the user's customer group; empty until set.
    Public Property Kundengruppe As String = String.Empty

    ''' <summary>
    ''' No check on set; assigning Nothing drops the element from the next WriteXml output.
    ''' </summary>
    Public Property LandLaenderfreigabe() As Galnelio.Artikel.Laenderfreigabe.Land
        Get
            Return m_LandLaenderfreigabe
        End Get
        Set(ByVal value As Galnelio.Artikel.Laenderfreigabe.Land)
            m_LandLaenderfreigabe = value
        End Set
    End Property
    Public Property Druckposition() As enumAnwenderdatenDruckposition
        Get
            Return m_Druckposition
        End Get
        Set(ByVal value As enumAnwenderdatenDruckposition)
            m_Druckposition = value
        End Set
    End Property
    ''' <summary>
    ''' Read-only view of the base Name; it can only be changed through the base.
    ''' </summary>
    Public ReadOnly Property Firmenname() As String
        Get
            Return Name
        End Get
    End Property
    Public Property Ansprechpartner() As String
        Get
            Return m_Ansprechpartner
        End Get
        Set(ByVal value As String)
            m_Ansprechpartner = value
        End Set
    End Property
    Public Property Angebotstext() As String
        Get
            Return m_Angebotstext
        End Get
        Set(ByVal value As String)
            m_Angebotstext = value
        End Set
    End Property
#Region "Banken"
    ''' <summary>Die Homepage des Anwenders (Internet).</summary>
    Public ReadOnly Property Homepage() As String
        Get
            Return m_Internet
        End Get
    End Property
    ''' <summary>
    ''' Homepage above returns this same field, so setting Internet changes both.
    ''' </summary>
    Public Property Internet() As String
        Get
            Return m_Internet
        End Get
        Set(ByVal value As String)
            m_Internet = value
        End Set
    End Property
    Public Property NameDerBank() As String
        Get
            Return m_NameDerBank
        End Get
        Set(ByVal value As String)
            m_NameDerBank = value
        End Set
    End Property
    Public Property BLZ() As String
        Get
            Return m_BLZ
        End Get
        Set(ByVal value As String)
            m_BLZ = value
        End Set
    End Property
    Public Property Kontonummer() As String
        Get
            Return m_Kontonummer
        End Get
        Set(ByVal value As String)
            m_Kontonummer = value
        End Set
    End Property
    Public Property BIC() As String
        Get
            Return m_BIC
        End Get
        Set(ByVal value As String)
            m_BIC = value
        End Set
    End Property
    Public Property IBAN() As String
        Get
            Return m_IBAN
        End Get
        Set(ByVal value As String)
            m_IBAN = value
        End Set
    End Property
#End Region

    Public Property HRB() As String
        Get
            Return m_HRB
        End Get
        Set(ByVal value As String)
            m_HRB = value
        End Set
    End Property
    Public Property UStID() As String
        Get
            Return m_UStID
        End Get
        Set(ByVal value As String)
            m_UStID = value
        End Set
    End Property
    Public Property SteuerNummer() As String
        Get
            Return m_SteuerNummer
        End Get
        Set(ByVal value As String)
            m_SteuerNummer = value
        End Set
    End Property


    Public Property Logo() As Bitmap
        Get
            Return m_Logo
        End Get
        Set(ByVal value As Bitmap)
            m_Logo = value
        End Set
    End Property
    Public Property MarktpartnerID() As String
        Get
            Return m_MarktpartnerID
        End Get
        Set(ByVal value As String)
            m_MarktpartnerID = value
        End Set
    End Property
    Public Property NiederlassungsNummer() As String
        Get
            Return m_NiederlassungsNummer
        End Get
        Set(ByVal value As String)
            m_NiederlassungsNummer = value
        End Set
    End Property
    Public Property VertriebsgesellschaftKuerzel() As String
        Get
            Return m_VertriebsgesellschaftKuerzel
        End Get
        Set(ByVal value As String)
            m_VertriebsgesellschaftKuerzel = value
        End Set
    End Property
    Public Property RabattWechselrichter() As Double
        Get
            Return m_RabattWechselrichter
        End Get
        Set(ByVal value As Double)
            m_RabattWechselrichter = value
        End Set
    End Property
    Public Property MWST() As Double
        Get
            Return m_MWST
        End Get
        Set(ByVal value As Double)
            m_MWST = value
        End Set
    End Property
    Public Property RabattPVModule() As Double
        Get
            Return m_RabattPVModule
        End Get
        Set(ByVal value As Double)
            m_RabattPVModule = value
        End Set
    End Property
    Public Property RabattGestell() As Double
        Get
            Return m_RabattGestell
        End Get
        Set(ByVal value As Double)
            m_RabattGestell = value
        End Set
    End Property
    Public Property RabattSpeicher() As Double
        Get
            Return m_RabattSpeicher
        End Get
        Set(ByVal value As Double)
            m_RabattSpeicher = value
        End Set
    End Property
    Public Property RabattSonstiges() As Double
        Get
            Return m_RabattSonstiges
        End Get
        Set(ByVal value As Double)
            m_RabattSonstiges = value
        End Set
    End Property


    ''' <summary>
    ''' These numbers are what WriteXml stores, so renumbering would change the meaning of stored
    ''' data.
    ''' </summary>
    Public Enum enumAnwenderdatenDruckposition
        Links = 0
        Mittig = 1
        Rechts = 2
    End Enum


#Region "CopyConstructors"
    ''' <summary>
    ''' Delegates to the shared overload with Me as the first argument.
    ''' </summary>
    Public Overloads Function Equals(ByVal you As Anwenderdaten) As Boolean
        Return Equals(Me, you)
    End Function
    Public Overloads Shared Function Equals(ByVal objA As Anwenderdaten, ByVal objB As Anwenderdaten) As Boolean
        ' Two Nothing values count as equal; exactly one Nothing counts as different.
        If (objA Is Nothing And objB Is Nothing) Then
            Return True
        End If
        If (objA IsNot Nothing And objB Is Nothing) Then
            Return False
        End If
        If (objA Is Nothing And objB IsNot Nothing) Then
            Return False
        End If

        ' Base data is compared first, and any difference there returns False before these fields
        ' are looked at.
        If Not Kontakt.Equals(objA, objB) Then Return False

        ' String.Equals is ordinal and case-sensitive and treats Nothing and "" as different, e.g.
        ' BLZ Nothing against BLZ "" returns False.
        If Not String.Equals(objA.Ansprechpartner, objB.Ansprechpartner) Then Return False
        If Not String.Equals(objA.NameDerBank, objB.NameDerBank) Then Return False
        If Not String.Equals(objA.BLZ, objB.BLZ) Then Return False
        If Not String.Equals(objA.Kontonummer, objB.Kontonummer) Then Return False
        If Not String.Equals(objA.BIC, objB.BIC) Then Return False
        If Not String.Equals(objA.IBAN, objB.IBAN) Then Return False
        If Not String.Equals(objA.Firmenname, objB.Firmenname) Then Return False
        If Not String.Equals(objA.HRB, objB.HRB) Then Return False
        If Not String.Equals(objA.SteuerNummer, objB.SteuerNummer) Then Return False
        If Not String.Equals(objA.Internet, objB.Internet) Then Return False
        ' Object.Equals on two Bitmaps falls back to reference identity, so two separately loaded
        ' copies of the same image compare unequal.
        If Not Object.Equals(objA.Logo, objB.Logo) Then Return False
        If Not String.Equals(objA.UStID, objB.UStID) Then Return False
        If Not String.Equals(objA.MarktpartnerID, objB.MarktpartnerID) Then Return False
        ' VB's <> on strings treats Nothing like "", so for these string fields Nothing and ""
        ' count as equal, unlike the String.Equals checks above.
        If objA.VertriebsgesellschaftKuerzel <> objB.VertriebsgesellschaftKuerzel Then Return False
        If objA.NiederlassungsNummer <> objB.NiederlassungsNummer Then Return False
        If objA.Druckposition <> objB.Druckposition Then Return False
        If objA.Angebotstext <> objB.Angebotstext Then Return False

        ' The fields are read directly, and the comparison of the two Land values, including when
        ' either is Nothing, is left to the shared Laenderfreigabe.Equals.
        If Not Galnelio.Artikel.Laenderfreigabe.Laenderfreigabe.Equals(objA.m_LandLaenderfreigabe, objB.m_LandLaenderfreigabe) Then Return False

        ' Object.Equals boxes both doubles and uses Double.Equals, so NaN matches NaN, while
        ' 0.1+0.2 and 0.3 still differ.
        If Not Object.Equals(objA.RabattGestell, objB.RabattGestell) Then Return False
        If Not Object.Equals(objA.RabattPVModule, objB.RabattPVModule) Then Return False
        If Not Object.Equals(objA.RabattSonstiges, objB.RabattSonstiges) Then Return False
        If Not Object.Equals(objA.RabattSpeicher, objB.RabattSpeicher) Then Return False
        If Not Object.Equals(objA.RabattWechselrichter, objB.RabattWechselrichter) Then Return False
        If Not Object.Equals(objA.MWST, objB.MWST) Then Return False

        Return True
    End Function



    ''' <summary>
    ''' Shadows hides the base Copy only for callers holding an Anwenderdaten reference. Any
    ''' exception during the copy yields Nothing instead of propagating.
    ''' </summary>
    Public Shadows Function Copy() As Anwenderdaten
        Try
            Dim dummy As New Anwenderdaten
            Me.CopyTo(dummy, False)
            Return dummy
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Targets that are not Anwenderdaten are left untouched; for a typed target the work is
    ''' delegated to the base with the caller's onlyBaseClass flag.
    ''' </summary>
    Public Overrides Sub CopyTo(ByRef p_obj As Object, ByVal onlyBaseClass As Boolean)
        Dim my_Typed As Anwenderdaten = TryCast(p_obj, Anwenderdaten)
        If my_Typed IsNot Nothing Then
            ' The extra parentheses pass p_obj by value, so if the base method assigned a new
            ' object to its ByRef parameter, the caller's variable would not change.
            MyBase.CopyTo((p_obj), onlyBaseClass)
        End If
    End Sub
#End Region

#Region "Konstruktoren"

    ''' <summary>
    ''' Leaves every string Nothing, every rate 0.0, Druckposition Links and LandLaenderfreigabe
    ''' Nothing.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Die Felder des Dialogs Nutzerdaten in der Folge, in der ModPVscout sie übergibt; Angaben,
    ''' für die Anwenderdaten kein Feld hat (Rechtsform, Kreis, Geschäftsführer, die Landesadresse,
    ''' Kopf-/Fußzeile und Größen), werden nicht gehalten.
    ''' </summary>
    Public Sub New(ByVal p_Anwendername As String, ByVal p_Unternehmen As String, ByVal p_Abteilung As String, ByVal p_Rechtsform As String, _
                   ByVal p_Strasse As String, ByVal p_Postleitzahl As String, ByVal p_Ort As String, ByVal p_Kreis As String, _
                   ByVal p_Email As String, ByVal p_Telefon As String, ByVal p_Fax As String, ByVal p_Internet As String, _
                   ByVal p_UStID As String, ByVal p_BIC As String, ByVal p_IBAN As String, ByVal p_Geschaeftsfuehrer As String, _
                   ByVal p_NameDerBank As String, ByVal p_Logo As Bitmap, ByVal p_BLZ As String, ByVal p_Kontonummer As String, _
                   ByVal p_Landstrasse As String, ByVal p_Landpostleitzahl As String, ByVal p_Landort As String, ByVal p_Land As String, _
                   ByVal p_Druckposition As enumAnwenderdatenDruckposition, ByVal p_Angebotstext As String, _
                   ByVal p_Kopfzeile As Object, ByVal p_Kopflogogroesse As Object, ByVal p_Textformgroesse As Object, _
                   ByVal p_Fusszeile As Object, ByVal p_Fusslogogroesse As Object, ByVal p_Dachplan1_Skalierung As Object)
        ' Nine parameters reach the base constructor in the positions shown, with p_Unternehmen
        ' fourth and p_Email last; Nothing fills the five other slots.
        MyBase.New(Nothing, Nothing, Nothing, p_Unternehmen, p_Abteilung, p_Strasse, p_Postleitzahl, Nothing, p_Ort, p_Land, _
                   p_Telefon, p_Fax, Nothing, p_Email)
        ' The remaining values go through the properties. HRB, SteuerNummer, MarktpartnerID,
        ' NiederlassungsNummer, VertriebsgesellschaftKuerzel and all rates keep their defaults.
        Me.Ansprechpartner = p_Anwendername
        Me.Internet = p_Internet
        Me.UStID = p_UStID
        Me.BIC = p_BIC
        Me.IBAN = p_IBAN
        Me.NameDerBank = p_NameDerBank
        Me.Logo = p_Logo
        Me.BLZ = p_BLZ
        Me.Kontonummer = p_Kontonummer
        Me.Druckposition = p_Druckposition
        Me.Angebotstext = p_Angebotstext
    End Sub

#End Region

#Region "isNullOrEmpty"

    ''' <summary>
    ''' Shadows the base EmptyElement. It passes Nothing for 31 arguments and Links for the 25th,
    ''' Druckposition, so every field this class declares matches a default-constructed instance,
    ''' and the base part is built from Nothing arguments.
    ''' </summary>
    Public Shared Shadows Function EmptyElement() As Anwenderdaten
        Return New Anwenderdaten(Nothing _
                                 , Nothing _
                                 , Nothing _
                                 , Nothing _
                                 , Nothing _
                                 , Nothing _
                                 , Nothing _
                                 , Nothing _
                                 , Nothing _
                                 , Nothing _
                                 , Nothing _
                                 , Nothing _
                                 , Nothing _
                                 , Nothing _
                                 , Nothing _
                                 , Nothing _
                                 , Nothing _
                                 , Nothing _
                                 , Nothing _
                                 , Nothing _
                                 , Nothing _
                                 , Nothing _
                                 , Nothing _
                                 , Nothing _
                                 , enumAnwenderdatenDruckposition.Links _
                                 , Nothing _
                                 , Nothing _
                                 , Nothing _
                                 , Nothing _
                                 , Nothing _
                                 , Nothing _
                                 , Nothing)
    End Function
    ''' <summary>
    ''' Nothing counts as empty. Otherwise the element must match EmptyElement in every field Equals
    ''' checks, so e.g. MWST 19, or an IBAN of "" compared by String.Equals against Nothing, makes
    ''' it non-empty.
    ''' </summary>
    Public Shared Overloads Function isNullOrEmpty(ByVal p_element As Anwenderdaten) As Boolean
        If p_element Is Nothing Then Return True
        ' A new EmptyElement is built on each call.
        Return Equals(p_element, EmptyElement())
    End Function

    ''' <summary>
    ''' Both branches return the LandLaenderfreigabe value, so the result is the same as reading the
    ''' property, Nothing included.
    ''' </summary>
    Public Function getLandLaenderfreigabe() As Galnelio.Artikel.Laenderfreigabe.Land
        If Me.LandLaenderfreigabe IsNot Nothing Then
            Return Me.LandLaenderfreigabe
        End If
        Return Nothing
    End Function
#End Region




End Class
End Namespace
