Namespace PVscout.Typ
''' <summary>
''' Extends the base roof-covering type with more covering constants and with fixed selection lists
''' built from them. The debugger shows each instance by its TextKey.
''' </summary>
<DebuggerDisplay("{TextKey}")> Public Class Dacheindeckung : Inherits Galnelio.Typ.Dacheindeckung

    ''' <summary>
    ''' These shared instances stay Nothing until the shared constructor below assigns them. That
    ''' constructor runs once, before any shared member of this class is first used.
    ''' </summary>
    Public Shared TEGALIT As Dacheindeckung
    Public Shared BITUMEN As Dacheindeckung
    Public Shared UNBEKANNT As Dacheindeckung
    Public Shared BETON As Dacheindeckung
    Public Shared PORTOGHESE As Dacheindeckung
    Public Shared MARSIGLIESE As Dacheindeckung
    Public Shared GRUENDACH As Dacheindeckung


    ''' <summary>
    ''' Each list is typed to the base class, so it can mix the constants declared here with the
    ''' other referenced ones. The lists are public and mutable, so any change a caller makes is
    ''' seen everywhere.
    ''' </summary>
    Public Shared alleDacheindeckungenSchraegdach As List(Of Galnelio.Typ.Dacheindeckung)
    Public Shared alleDacheindeckungenSchraegdachIXRATEC As List(Of Galnelio.Typ.Dacheindeckung)
    Public Shared alleDacheindeckungenSchraegdachLANNELIA As List(Of Galnelio.Typ.Dacheindeckung)
    Public Shared alleZiegelDacheindeckungenSchraegdach As List(Of Galnelio.Typ.Dacheindeckung)
    Public Shared alleDacheindeckungenFlachdach As List(Of Galnelio.Typ.Dacheindeckung)
    Public Shared alleDacheindeckungenFlachdachObrotor As List(Of Galnelio.Typ.Dacheindeckung)
    Public Shared alleDacheindeckungenFassade As List(Of Galnelio.Typ.Dacheindeckung)

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_TextKey As String)
        MyBase.New(p_TextKey)
    End Sub

    ''' <summary>
    ''' Builds a new instance that carries only the TextKey, so the result is a separate object from
    ''' the shared constant it was copied from.
    ''' </summary>
    Public Function Copy() As Dacheindeckung
        Return New Dacheindeckung(Me.TextKey)
    End Function

    ''' <summary>
    ''' Delegates to Copy, so cloning yields this subclass rather than the base type.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Return Copy()
    End Function

    Shared Sub New()

        'zuerst alle Konstanten initialisieren

        TEGALIT = New Dacheindeckung("Dacheindeckung_Tegalit")
        BITUMEN = New Dacheindeckung("Dacheindeckung_Bitumen")
        UNBEKANNT = New Dacheindeckung("Dacheindeckung_Unbekannt")
        BETON = New Dacheindeckung("Dacheindeckung_Beton")
        PORTOGHESE = New Dacheindeckung("Dacheindeckung_Portoghese")
        MARSIGLIESE = New Dacheindeckung("Dacheindeckung_Marsigliese")
        GRUENDACH = New Dacheindeckung("Dacheindeckung_Gruendach")

        'Sonderliste herstellen Schrägdach
        Dim ListeSchraegdach(5) As Galnelio.Typ.Dacheindeckung
        ' The constants above must be assigned before this point; if the lists were built first,
        ' they would hold Nothing for TEGALIT, BITUMEN and the other constants declared here. A VB
        ' array bound is the upper index, so ListeSchraegdach(5) has six slots, indices 0 to 5.
        ListeSchraegdach(0) = BIBERSCHWANZ
        ListeSchraegdach(1) = TRAPEZBLECH
        ListeSchraegdach(2) = ZIEGEL_DACHPFANNE
        ListeSchraegdach(3) = TEGALIT
        ListeSchraegdach(4) = WELLETERNIT
        ListeSchraegdach(5) = BITUMEN
        ' The List constructor copies the array's entries, so later changes to the array do not
        ' reach the list.
        alleDacheindeckungenSchraegdach = New List(Of Galnelio.Typ.Dacheindeckung)(ListeSchraegdach)

        'Sonderliste herstellen Schrägdach IXRATEC
        Dim ListeSchraegdach2(6) As Galnelio.Typ.Dacheindeckung
        ' Seven entries, indices 0 to 6. Unlike the general sloped-roof list, it has no
        ' BIBERSCHWANZ or TEGALIT but adds SCHIEFER, KALZIPDACH and BLECHFALZ.
        ListeSchraegdach2(0) = TRAPEZBLECH
        ListeSchraegdach2(1) = ZIEGEL_DACHPFANNE
        ListeSchraegdach2(2) = SCHIEFER
        ListeSchraegdach2(3) = KALZIPDACH
        ListeSchraegdach2(4) = BLECHFALZ
        ListeSchraegdach2(5) = WELLETERNIT
        ListeSchraegdach2(6) = BITUMEN
        alleDacheindeckungenSchraegdachIXRATEC = New List(Of Galnelio.Typ.Dacheindeckung)(ListeSchraegdach2)

        'Sonderliste herstellen Schrägdach LANNELIA
        Dim ListeSchraegdachLANNELIA(3) As Galnelio.Typ.Dacheindeckung
        ' A four-entry subset of the general sloped-roof list that leaves out TEGALIT and BITUMEN.
        ListeSchraegdachLANNELIA(0) = BIBERSCHWANZ
        ListeSchraegdachLANNELIA(1) = TRAPEZBLECH
        ListeSchraegdachLANNELIA(2) = ZIEGEL_DACHPFANNE
        ListeSchraegdachLANNELIA(3) = WELLETERNIT
        alleDacheindeckungenSchraegdachLANNELIA = New List(Of Galnelio.Typ.Dacheindeckung)(ListeSchraegdachLANNELIA)

        'Sonderliste herstellen Ziegel Schrägdach
        Dim ListeZiegelSchraegdach(4) As Galnelio.Typ.Dacheindeckung
        ' Five slots, indices 0 to 4, shared by the five tile-type coverings in this order.
        ListeZiegelSchraegdach(0) = MOENCH_NONNE
        ListeZiegelSchraegdach(1) = BIBERSCHWANZ
        ListeZiegelSchraegdach(2) = ZIEGEL_DACHPFANNE
        ListeZiegelSchraegdach(3) = SCHIEFER
        ListeZiegelSchraegdach(4) = TEGALIT
        alleZiegelDacheindeckungenSchraegdach = New List(Of Galnelio.Typ.Dacheindeckung)(ListeZiegelSchraegdach)

        'Sonderliste herstellen Flachdach
        Dim ListeFlachdach(5) As Galnelio.Typ.Dacheindeckung
        ListeFlachdach(0) = KIESSCHUETTUNG
        ListeFlachdach(1) = BITUMEN
        ListeFlachdach(2) = FOLIE
        ListeFlachdach(3) = GRUENDACH
        ListeFlachdach(4) = BETON
        ' UNBEKANNT is last here, as in the Obrotor list.
        ListeFlachdach(5) = UNBEKANNT
        alleDacheindeckungenFlachdach = New List(Of Galnelio.Typ.Dacheindeckung)(ListeFlachdach)

        'Sonderliste herstellen Flachdach Obrotor
        Dim ListeFlachdachObrotor(6) As Galnelio.Typ.Dacheindeckung
        ListeFlachdachObrotor(0) = KIESSCHUETTUNG
        ListeFlachdachObrotor(1) = BITUMEN
        ListeFlachdachObrotor(2) = FOLIE
        ListeFlachdachObrotor(3) = GRUENDACH
        ListeFlachdachObrotor(4) = BETON
        ' Matches the flat-roof list except that TRAPEZBLECH is inserted at index 5, which pushes
        ' UNBEKANNT to index 6.
        ListeFlachdachObrotor(5) = TRAPEZBLECH
        ListeFlachdachObrotor(6) = UNBEKANNT
        alleDacheindeckungenFlachdachObrotor = New List(Of Galnelio.Typ.Dacheindeckung)(ListeFlachdachObrotor)

        'Sonderliste herstellen Fassade
        Dim ListeFassade(0) As Galnelio.Typ.Dacheindeckung
        ' The bound 0 gives exactly one slot, so the facade list holds UNBEKANNT alone.
        ListeFassade(0) = UNBEKANNT
        alleDacheindeckungenFassade = New List(Of Galnelio.Typ.Dacheindeckung)(ListeFassade)
    End Sub
End Class
End Namespace
