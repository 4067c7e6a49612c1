' Loads three catalogues of AluGrid parts (end caps, module supports and module carrier profiles)
' from semicolon-separated text resources. Each catalogue is kept as a shared list that is built
' when its cache is unset. Every class has a private constructor, so instances come only from its
' own einlesen. That method skips the first resource line, splits each following line on
' semicolons and maps fixed columns to width bounds or height, an angle code and availability. The
' Artikel properties turn the stored article number into a database article on each access.
Imports Galnelio.Artikel
Imports System.IO
Imports Calnovia.Artikel
Imports Calnovia.Modul
Imports Galnelio.Interface
Imports Galnelio.Typ
Imports Calnovia.Montagesysteme.AluGrid.Berechnungen
Namespace Calnovia.Montagesysteme.AluGrid
''' <summary>
''' Definiert das Endstück für das Modultragprofil.
''' </summary>
Public Class Endkappe


#Region "Eigenschaften"
    Private m_Artikelnummer As String
    ''' <summary>
    ''' Lower and upper module width bounds come from columns 3 and 4 of the resource line; nothing
    ''' here checks that the minimum is below the maximum.
    ''' </summary>
    Private m_ModulbreiteMinimal As Double
    Private m_ModulbreiteMaximal As Double
    ''' <summary>
    ''' Filled from the numeric code in column 5; see einlesen for how codes map to angles.
    ''' </summary>
    Private m_MoeglicherAufstaenderungswinkel As Aufstaenderungswinkel
    ''' <summary>
    ''' Taken from column 6 of the resource line.
    ''' </summary>
    Private m_Verfuegbar As Boolean

    Public Property Artikelnummer() As String
        Get
            Return m_Artikelnummer
        End Get
        Set(ByVal value As String)
            m_Artikelnummer = value
        End Set
    End Property
    Public Property ModulbreiteMinimal() As Double
        Get
            Return m_ModulbreiteMinimal
        End Get
        Set(ByVal value As Double)
            m_ModulbreiteMinimal = value
        End Set
    End Property
    Public Property ModulbreiteMaximal() As Double
        Get
            Return m_ModulbreiteMaximal
        End Get
        Set(ByVal value As Double)
            m_ModulbreiteMaximal = value
        End Set
    End Property

    Public Property MoeglicherAufstaenderungswinkel() As Aufstaenderungswinkel
        Get
            Return m_MoeglicherAufstaenderungswinkel
        End Get
        Set(ByVal value As Aufstaenderungswinkel)
            m_MoeglicherAufstaenderungswinkel = value
        End Set
    End Property

    Public Property Verfuegbar() As Boolean
        Get
            Return m_Verfuegbar
        End Get
        Set(ByVal value As Boolean)
            m_Verfuegbar = value
        End Set
    End Property

    ''' <summary>
    ''' Resolved through getDatabaseUnterkonstruktionCalnovia on every read; nothing is cached in
    ''' this class, so each access repeats the lookup.
    ''' </summary>
    Public ReadOnly Property Artikel() As Galnelio.Artikel.Artikel
        Get
            Return getDatabaseUnterkonstruktionCalnovia(Me.Artikelnummer)
        End Get
    End Property

#End Region

#Region "Konstruktor"
    ''' <summary>
    ''' Private, so instances are created only by einlesen from the embedded resource.
    ''' </summary>
    Private Sub New(ByVal p_Artikelnummer As String, ByVal p_ModulbreiteMinimal As Double, ByVal p_ModulbreiteMaximal As Double, ByVal p_MoeglicherAufstaenderungswinkel As Aufstaenderungswinkel, ByVal p_Verfuegbar As Boolean)
        m_Artikelnummer = p_Artikelnummer
        m_ModulbreiteMinimal = p_ModulbreiteMinimal
        m_ModulbreiteMaximal = p_ModulbreiteMaximal
        m_MoeglicherAufstaenderungswinkel = p_MoeglicherAufstaenderungswinkel
        m_Verfuegbar = p_Verfuegbar

    End Sub
#End Region

#Region "Methoden"

    ''' <summary>
    ''' Builds one Endkappe per data line of the AluGrid_Endkappen resource. It reads column 0 as
    ''' the article number, 3 and 4 as width bounds, 5 as the angle code and 6 as availability, and
    ''' ignores columns 1 and 2. A line with too few columns or an unparsable value throws out of
    ''' the method.
    ''' </summary>
    Private Shared Function einlesen() As List(Of Endkappe)
        ' The culture object is used only for its NumberFormat, which decides the decimal and
        ' group separators when the width columns are parsed.
        Dim l_CultureInfo_de_DE As New Globalization.CultureInfo(127)
        Dim l_Daten As New IO.StringReader(Global.My.Resources.AluGrid_Endkappen)
        Dim l_Listeeinlesen As New List(Of Endkappe)
        Dim l_Eintrag As String
        ' Reads and discards the first line, which is treated as a header.
        l_Eintrag = l_Daten.ReadLine
        Do
            l_Eintrag = l_Daten.ReadLine

            ' The loop ends at the first empty line as well as at the end of the text, so lines
            ' after a blank line are never read.
            If Not String.IsNullOrEmpty(l_Eintrag) Then

                Dim l_EndkappeHinzu As Endkappe
                Dim l_ZeileAufteilen As String()
                Dim l_Aufstaenderung As Berechnungen.Aufstaenderungswinkel
                l_ZeileAufteilen = l_Eintrag.Split(";"c)
                Dim l_int As Integer
                l_int = Integer.Parse(l_ZeileAufteilen(5))
                ' Default for any code other than 1 or 2, e.g. a code of 3 gives ZEHN, while a
                ' code of 1 gives FUENFZEHN.
                l_Aufstaenderung = Aufstaenderungswinkel.ZEHN
                Select Case l_int
                    Case 2
                        l_Aufstaenderung = Aufstaenderungswinkel.ZEHN
                    Case 1
                        l_Aufstaenderung = Aufstaenderungswinkel.FUENFZEHN
                End Select
                ' Boolean.Parse accepts only True or False in column 6, ignoring case and
                ' surrounding spaces; any other text raises FormatException.
                l_EndkappeHinzu = New Endkappe(l_ZeileAufteilen(0), Double.Parse(l_ZeileAufteilen(3), l_CultureInfo_de_DE.NumberFormat), Double.Parse(l_ZeileAufteilen(4), l_CultureInfo_de_DE.NumberFormat), l_Aufstaenderung, Boolean.Parse(l_ZeileAufteilen(6)))
                l_Listeeinlesen.Add(l_EndkappeHinzu)
            End If
        Loop Until String.IsNullOrEmpty(l_Eintrag)

        ' Close and Dispose are reached only when every line parsed without an exception.
        l_Daten.Close()
        l_Daten.Dispose()
        Return l_Listeeinlesen


    End Function
    ''' <summary>
    ''' Shared cache for all Endkappe lookups; it stays Nothing until ListeEndkappen is first read.
    ''' </summary>
    Private Shared m_ListeEndkappen As List(Of Endkappe)
    ''' <summary>
    ''' Returns the same List instance on every call, so changes a caller makes to it are seen by
    ''' all later callers.
    ''' </summary>
    Public Shared ReadOnly Property ListeEndkappen() As List(Of Endkappe)
        Get
            ' Only a Nothing cache triggers loading; if the resource yields no rows, the empty
            ' list is kept and the resource is not read again.
            If m_ListeEndkappen Is Nothing Then
                m_ListeEndkappen = New List(Of Endkappe)
                For Each l_Endkappe As Endkappe In einlesen()
                    ' Contains uses Equals, which this class does not override, so the check
                    ' matches by reference rather than by article number.
                    If Not m_ListeEndkappen.Contains(l_Endkappe) Then
                        m_ListeEndkappen.Add(l_Endkappe)
                    End If
                Next
            End If
            Return m_ListeEndkappen
        End Get
    End Property
#End Region

End Class

''' <summary>
''' Definiert das Modulauflager für Unterkonstruktion AluGrid.
''' </summary>
Public Class Modulauflager


#Region "Eigenschaften"
    Private m_Artikelnummer As String
    ''' <summary>
    ''' Height comes from column 2 of the resource line.
    ''' </summary>
    Private m_Hoehe As Double
    Private m_MoeglicherAufstaenderungswinkel As Aufstaenderungswinkel
    Private m_Verfuegbar As Boolean

    Public Property Artikelnummer() As String
        Get
            Return m_Artikelnummer
        End Get
        Set(ByVal value As String)
            m_Artikelnummer = value
        End Set
    End Property

    Public Property Hoehe() As Double
        Get
            Return m_Hoehe
        End Get
        Set(ByVal value As Double)
            m_Hoehe = value
        End Set
    End Property

    Public Property MoeglicherAufstaenderungswinkel() As Aufstaenderungswinkel
        Get
            Return m_MoeglicherAufstaenderungswinkel
        End Get
        Set(ByVal value As Aufstaenderungswinkel)
            m_MoeglicherAufstaenderungswinkel = value
        End Set
    End Property

    Public Property Verfuegbar() As Boolean
        Get
            Return m_Verfuegbar
        End Get
        Set(ByVal value As Boolean)
            m_Verfuegbar = value
        End Set
    End Property
    ''' <summary>
    ''' Looked up through getDatabaseUnterkonstruktionCalnovia on every read, as for Endkappe.
    ''' </summary>
    Public ReadOnly Property Artikel() As Galnelio.Artikel.Artikel
        Get
            Return getDatabaseUnterkonstruktionCalnovia(Me.Artikelnummer)
        End Get
    End Property

#End Region

#Region "Konstruktor"
    ''' <summary>
    ''' Private, so instances come only from einlesen.
    ''' </summary>
    Private Sub New(ByVal p_Artikelnummer As String, ByVal p_Hoehe As Double, ByVal p_MoeglicherAufstaenderungswinkel As Aufstaenderungswinkel, ByVal p_Verfuegbar As Boolean)
        m_Artikelnummer = p_Artikelnummer
        m_Hoehe = p_Hoehe
        m_MoeglicherAufstaenderungswinkel = p_MoeglicherAufstaenderungswinkel
        m_Verfuegbar = p_Verfuegbar

    End Sub
#End Region

#Region "Methoden"

    ''' <summary>
    ''' Same reading scheme as Endkappe.einlesen, applied to AluGrid_Modulauflage with a shorter
    ''' layout. Column 0 is the article number, 2 the height, 3 the angle code and 4 availability,
    ''' and column 1 is ignored.
    ''' </summary>
    Private Shared Function einlesen() As List(Of Modulauflager)
        Dim l_CultureInfo_de_DE As New Globalization.CultureInfo(127)
        Dim l_Daten As New IO.StringReader(Global.My.Resources.AluGrid_Modulauflage)
        Dim l_Listeeinlesen As New List(Of Modulauflager)
        Dim l_Eintrag As String
        l_Eintrag = l_Daten.ReadLine
        Do
            l_Eintrag = l_Daten.ReadLine

            If Not String.IsNullOrEmpty(l_Eintrag) Then

                Dim l_ModulauflagerHinzu As Modulauflager
                Dim l_ZeileAufteilen As String()
                Dim l_Aufstaenderung As Berechnungen.Aufstaenderungswinkel
                l_ZeileAufteilen = l_Eintrag.Split(";"c)
                Dim l_int As Integer
                ' Here the angle code sits in column 3; 1 maps to FUENFZEHN and every other value
                ' maps to ZEHN.
                l_int = Integer.Parse(l_ZeileAufteilen(3))
                l_Aufstaenderung = Aufstaenderungswinkel.ZEHN
                Select Case l_int
                    Case 2
                        l_Aufstaenderung = Aufstaenderungswinkel.ZEHN
                    Case 1
                        l_Aufstaenderung = Aufstaenderungswinkel.FUENFZEHN
                End Select
                l_ModulauflagerHinzu = New Modulauflager(l_ZeileAufteilen(0), Double.Parse(l_ZeileAufteilen(2), l_CultureInfo_de_DE.NumberFormat), l_Aufstaenderung, Boolean.Parse(l_ZeileAufteilen(4)))
                l_Listeeinlesen.Add(l_ModulauflagerHinzu)
            End If
        Loop Until String.IsNullOrEmpty(l_Eintrag)

        l_Daten.Close()
        l_Daten.Dispose()
        Return l_Listeeinlesen


    End Function
    Private Shared m_ListeModulauflager As List(Of Modulauflager)
    Public Shared ReadOnly Property ListeModulauflager() As List(Of Modulauflager)
        Get
            ' Unlike the other two lists, an empty cache also triggers a reread, so a resource
            ' without data rows is parsed again on each access.
            If m_ListeModulauflager Is Nothing OrElse m_ListeModulauflager.Count = 0 Then
                ' A new list replaces the old reference, so a caller still holding the earlier
                ' empty list does not see the new entries.
                m_ListeModulauflager = New List(Of Modulauflager)
                For Each l_Modulauflager As Modulauflager In einlesen()
                    If Not m_ListeModulauflager.Contains(l_Modulauflager) Then
                        m_ListeModulauflager.Add(l_Modulauflager)
                    End If
                Next
            End If
            Return m_ListeModulauflager
        End Get
    End Property
#End Region

End Class

''' <summary>
''' Definiert das Modultragprofil für Unterkonstruktion AluGrid.
''' </summary>
Public Class Modultragprofil
#Region "Eigenschaften"
    ''' <summary>
    ''' Backing fields share the meaning and column sources of the Endkappe fields.
    ''' </summary>
    Private m_Artikelnummer As String
    Private m_ModulbreiteMinimal As Double
    Private m_ModulbreiteMaximal As Double
    Private m_MoeglicherAufstaenderungswinkel As Aufstaenderungswinkel
    Private m_Verfuegbar As Boolean

    Public Property Artikelnummer() As String
        Get
            Return m_Artikelnummer
        End Get
        Set(ByVal value As String)
            m_Artikelnummer = value
        End Set
    End Property
    Public Property ModulbreiteMinimal() As Double
        Get
            Return m_ModulbreiteMinimal
        End Get
        Set(ByVal value As Double)
            m_ModulbreiteMinimal = value
        End Set
    End Property
    Public Property ModulbreiteMaximal() As Double
        Get
            Return m_ModulbreiteMaximal
        End Get
        Set(ByVal value As Double)
            m_ModulbreiteMaximal = value
        End Set
    End Property

    Public Property MoeglicherAufstaenderungswinkel() As Aufstaenderungswinkel
        Get
            Return m_MoeglicherAufstaenderungswinkel
        End Get
        Set(ByVal value As Aufstaenderungswinkel)
            m_MoeglicherAufstaenderungswinkel = value
        End Set
    End Property

    Public Property Verfuegbar() As Boolean
        Get
            Return m_Verfuegbar
        End Get
        Set(ByVal value As Boolean)
            m_Verfuegbar = value
        End Set
    End Property

    ''' <summary>
    ''' Returns a Schiene from getDatabaseSchieneCalnovia instead of a general article, with a fresh
    ''' lookup on every read.
    ''' </summary>
    Public ReadOnly Property Artikel() As Calnovia.Artikel.Schiene
        Get
            Return getDatabaseSchieneCalnovia(Me.Artikelnummer)
        End Get
    End Property

#End Region

#Region "Konstruktor"
    ''' <summary>
    ''' Private, so instances come only from einlesen.
    ''' </summary>
    Private Sub New(ByVal p_Artikelnummer As String, ByVal p_ModulbreiteMinimal As Double, ByVal p_ModulbreiteMaximal As Double, ByVal p_MoeglicherAufstaenderungswinkel As Aufstaenderungswinkel, ByVal p_Verfuegbar As Boolean)
        m_Artikelnummer = p_Artikelnummer
        m_ModulbreiteMinimal = p_ModulbreiteMinimal
        m_ModulbreiteMaximal = p_ModulbreiteMaximal
        m_MoeglicherAufstaenderungswinkel = p_MoeglicherAufstaenderungswinkel
        m_Verfuegbar = p_Verfuegbar

    End Sub
#End Region

#Region "Methoden"
    ''' <summary>
    ''' Uses the same column layout as Endkappe.einlesen (0, 3, 4, 5, 6) on the
    ''' AluGrid_Modultragprofil resource.
    ''' </summary>
    Private Shared Function einlesen() As List(Of Modultragprofil)
        Dim l_CultureInfo_de_DE As New Globalization.CultureInfo(127)
        Dim l_Daten As New IO.StringReader(Global.My.Resources.AluGrid_Modultragprofil)
        Dim l_Listeeinlesen As New List(Of Modultragprofil)
        Dim l_Eintrag As String
        ' Skips the header line before the data rows.
        l_Eintrag = l_Daten.ReadLine

        Do
            l_Eintrag = l_Daten.ReadLine
            If Not String.IsNullOrEmpty(l_Eintrag) Then

                Dim l_TragprofilHinzu As Modultragprofil
                Dim l_ZeileAufteilen As String()
                Dim l_Aufstaenderung As Berechnungen.Aufstaenderungswinkel
                l_ZeileAufteilen = l_Eintrag.Split(";"c)
                Dim l_int As Integer
                l_int = Integer.Parse(l_ZeileAufteilen(5))
                l_Aufstaenderung = Aufstaenderungswinkel.ZEHN
                ' Code 2 and any unlisted code give ZEHN; only 1 gives FUENFZEHN.
                Select Case l_int
                    Case 2
                        l_Aufstaenderung = Aufstaenderungswinkel.ZEHN
                    Case 1
                        l_Aufstaenderung = Aufstaenderungswinkel.FUENFZEHN
                End Select
                l_TragprofilHinzu = New Modultragprofil(l_ZeileAufteilen(0), Double.Parse(l_ZeileAufteilen(3), l_CultureInfo_de_DE.NumberFormat), Double.Parse(l_ZeileAufteilen(4), l_CultureInfo_de_DE.NumberFormat), l_Aufstaenderung, Boolean.Parse(l_ZeileAufteilen(6)))
                l_Listeeinlesen.Add(l_TragprofilHinzu)
            End If
        Loop Until String.IsNullOrEmpty(l_Eintrag)

        l_Daten.Close()
        l_Daten.Dispose()
        Return l_Listeeinlesen

    End Function
    ''' <summary>
    ''' Shared cache, filled on the first read of ListeModultragprofil.
    ''' </summary>
    Private Shared m_ListeModultragprofil As List(Of Modultragprofil)
    Public Shared ReadOnly Property ListeModultragprofil() As List(Of Modultragprofil)
        Get
            ' Loads only while the cache is Nothing; an empty result is kept.
            If m_ListeModultragprofil Is Nothing Then
                m_ListeModultragprofil = New List(Of Modultragprofil)
                For Each l_Modultragprofil As Modultragprofil In einlesen()
                    If Not m_ListeModultragprofil.Contains(l_Modultragprofil) Then
                        m_ListeModultragprofil.Add(l_Modultragprofil)
                    Else
                        ' An entry that Contains reports as already present is not added; its
                        ' article number is written to the console instead.
                        System.Console.WriteLine(l_Modultragprofil.Artikelnummer)
                    End If

                Next
            End If
            Return m_ListeModultragprofil
        End Get
    End Property
#End Region

End Class
End Namespace
