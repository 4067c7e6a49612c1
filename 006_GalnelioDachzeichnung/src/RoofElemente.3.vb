Imports System.Drawing.Graphics
Imports System.Xml.Serialization
Imports Galnelio.Zeichnung.Controls
Imports Galnelio.Zeichnung
Imports Galnelio.Zeichnung.StroemungslinienHelper
Imports Galnelio.Zeichnung.Controls.Menue
Imports System.IO.MemoryStream
Imports Galnelio.Sprache

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Galnelio.Sprache.IControlMultiLanguage


    ''' <summary>
    '''   Wird ausgelöst wenn es einen Strang gibt, dessen Module einer Änderung oder logischen Veränderung unterworfen sind, der Benutzer aber die Verkabelung oder Verschaltung manuell abgeändert hatte.
    '''   Strings können angepasst werden.
    ''' </summary>
    Public Event StrangVerschaltungVerkabelungVorManuellerBearbeitungSpeichern As StrangVerschaltungVerkabelungVorManuellerBearbeitungSpeichernEventHandler
    ''' <summary>
    '''   Wird ausgelöst wenn es einen Strang gibt, dessen Module einer Änderung oder logischen Veränderung unterworfen sind, bei der sich die Verschaltung ändert.
    ''' </summary>
    Public Event StrangVerschaltungVorModultauschSpeichern As StrangVerschaltungVorModultauschSpeichernEventHandler
    ''' <summary>
    ''' es wird versucht für ein Modulfeld die Aufständerungsfunktionalität zu starten
    ''' </summary>
    Public Event istGestellsystemAufstaenderung As istGestellsystemAufstaenderungEventHandler


    ''' <summary>
    ''' es wird versucht für ein Modulfeld die Aufständerungsfunktionalität zu starten, aber diesmal soll der Aufständerungsdialog die Ausrichtung quer zur Firstrichtung voreingestellt vorfinden
    ''' </summary>
    Public Event istGestellsystemAufstaenderungQuerZumFirst As istGestellsystemAufstaenderungQuerZumFirstEventHandler
    ''' <summary>
    '''   Tritt auf, wenn automatisch ermittelte verlängerte Schienen zwangsweise übernommen werden sollen
    ''' </summary>
    Public Event SchienenZwangsweiseVerlaengern As SchienenZwangsweiseVerlaengernEventHandler
    ''' <summary>
    ''' wenn ein First vorhanden, aber kein Südvektor - im Menu soll die Möglichkeit, die Anzeige einzuschalten
    ''' </summary>
    Public Event FirstUndSuedenAnzeigen As FirstUndSuedenAnzeigenEventHandler

    ''' <summary>
    ''' wenn versucht wird, PV Module doch auf ein Flächenelement zu legen, obwohl allgemein bekannt ist, dass man eine PV-Module auf Aufständerungsbauteilen positionieren muss
    ''' </summary>
    Public Event platzierenVonModulenNichtMoeglich As platzierenVonModulenNichtMoeglichEventHandler

    ''' <summary>
    '''   Wird aufgerufen, wenn Modul durch Mausklick selektiert und die Eigenschaften werden sollen.
    ''' </summary>
    Public Event ModulEigenschaftAnzeigen As ModulEigenschaftAnzeigenEventHandler


    Public Event ModulEigenschaftMoeglich As ModulEigenschaftMoeglichEventHandler
    ''' <summary>
    '''   Wird am Ende des Verschiebens wieder ausgelöst um den Verschieben-Button wieder zu aktivieren
    ''' </summary>
    Public Event VerschiebenMoeglich As VerschiebenMoeglichEventHandler
    ''' <summary>
    '''   wenn die KOnstruktion ausgeblendet werden soll auf alle Einträge in dem Menu, die keine Dachkonstruktionselemente auswählen
    ''' </summary>
    Public Event DachkonstruktionAusblenden As DachkonstruktionAusblendenEventHandler
    ''' <summary>
    '''   Relevante Dachkonstruktion wurde angeklickt
    ''' </summary>
    Public Event relevanteDachkonstruktion As relevanteDachkonstruktionEventHandler
    Public Event HintergrundModulfeld As HintergrundModulfeldEventHandler
    Public Event OffsetVerblechung As OffsetVerblechungEventHandler
    Public Event BallastierungAendern As BallastierungAendernEventHandler
    Public Event eventSelectedStoerobjectChanged As eventSelectedStoerobjectChangedEventHandler
    Public Event eventWarnungAbstandsverletzung As eventWarnungAbstandsverletzungEventHandler
    Public Event eventSpannWeitenPruefen As eventSpannWeitenPruefenEventHandler

    Dim m_ContextMenu As ContextMenu = New ContextMenu
    Dim addOnPVModulMenuItem As Global.Galnelio.Zeichnung.Controls.Menue.MenuItem = New Global.Galnelio.Zeichnung.Controls.Menue.MenuItem

    Public roofNeuEingelesen As Boolean = False            'true, wenn eingelesenes Dach neu ist

    Dim roofValid As Boolean = True

    Dim m_lastMousPosition As Point = New Point

    ''' <summary>
    ''' Starts as an empty list, so it can be iterated before any module field is added.
    ''' </summary>
    Dim m_ListeModulFelder As List(Of Controls.ModulField) = New List(Of Controls.ModulField)
    ''' <summary>
    '''   Liste für Verschattungsberechnungen zusammengefasster Modulfelder (Zellen des Dachrasters), die für Dachelement Abweichungen zu Stömungsanalyse und Simulation gemeinsam definieren.
    ''' </summary>
    Dim m_ListeZusammengefassteModulfelder As List(Of Controls.ZusammengefasstesModulFeld) = New List(Of Controls.ZusammengefasstesModulFeld)

    ''' <summary>
    ''' The start value -1 lies outside any real count, which is always 0 or more.
    ''' </summary>
    Public anzahlUrspruenglichMakierterModule As Integer = -1


    ''' <summary>
    ''' Zoom step limits; the range from -4 to 4 allows nine steps in total.
    ''' </summary>
    Private c_zoomCountsMax As Integer = 4
    Private c_zoomCountsMin As Integer = -4

    ''' <summary>
    ''' gibt an, dass im Moment unkontrollierte Veränderungen in Verdrahtung und 
    ''' verschaltung vorgenommen werden
    ''' </summary>
    ''' <remarks></remarks>
    Dim m_DachInitialisierenSema As Boolean = True


    ''' <summary>
    ''' Both mounting offsets start at 100 mm, above and below, until they are changed.
    ''' </summary>
    Dim m_StaenderungOffsetOben_mm As Single = 100
    Dim m_StaenderungOffsetUnten_mm As Single = 100
    ''' <summary>
    ''' die Dicke eines Moduls - grob 5 cm - für die Anordnung hinter bzw vor der Dachfläche bei Innenmodulanordnung
    ''' </summary>
    ''' <remarks></remarks>
    Dim m_ModulHoeheZ_m As Decimal = 0
    Dim m_ModulfeldID As Integer = -1


    ' Die nächste freie InstanzNummer des Modulfeldes, welches ein Modul aufnehmen könnte

    ''' <summary>
    ''' soll auf Default Werte für die Rahmen und Schienen sowie Mittelklemmenbreiten zugreifen. Wie irritierend, dass gerade die ModulAltLänge angegeben werden muss bei der Konstruktion...
    ''' </summary>
    ''' <remarks></remarks>
    Dim m_SchienenUeberstand_mm As Integer = 50

    Dim m_ModulAltHasError As Boolean = False

    ''' <summary>
    ''' A new Stopwatch is created stopped and measures nothing until it is started.
    ''' </summary>
    Dim stopUhr As Diagnostics.Stopwatch = New Diagnostics.Stopwatch

    ''' <summary>
    ''' The roof is kept in parentRoof as given; the constructor never assigns a new value to
    ''' the caller's variable even though it is passed ByRef.
    ''' </summary>
    Public Sub New(ByRef roof As UserRoofComplete)

        ' Together these flags make the panel draw only in its own paint handler into an
        ' off-screen buffer, so the background is not erased separately and redraws do not
        ' flicker.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer Or ControlStyles.UserPaint,
                 True)

        ' The initialisation steps run in this fixed order, with parentRoof assigned first so
        ' every following step can already reach the roof.
        With Me
            .parentRoof = roof
            .ModuleLaden()
            .KontextmenueErstellen()
            .ModulbilderLaden()
            .SpracheSetzen()
            .MenueEintraegeHinzufuegen()
            .DachInitialisieren()
        End With

        ' Both pens are created only after DachInitialisieren has returned, so any drawing
        ' done during the steps above still sees m_penMarkierung and m_penBemassung as
        ' Nothing.
        m_penMarkierung = New Pen(UserProfileIni.IniParam.KabelMarkierungsFarbe, 2)

        ' The colour is read from the user profile once, at construction; the width of 2
        ' matches the marking pen.
        m_penBemassung = New Pen(UserProfileIni.IniParam.BemassungsFarbe, 2)

    End Sub


End Class
