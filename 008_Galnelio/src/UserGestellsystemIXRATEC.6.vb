' This partial user control links the IXRATEC mounting system to its combo boxes for roof hooks,
' rail types and clamp systems. initGestellsystemTyp sets the sun angle, fills the rail list and
' then sets the rail layer count. Setting that count can raise AnzahlSchienenLagenChanged, which
' rebuilds the rail list again through the WithEvents field. Each list rebuild detaches the combo
' box's SelectedIndexChanged handler while items are swapped and reattaches it afterwards. The
' WithEvents field is only assigned on the first clamp system change, so layer events reach this
' control only after that.
Option Strict On
Option Explicit On

Imports Galnelio
Imports Galnelio.Globals.Enums
Imports Galnelio.Typ
Imports PVscout.BaseGestellsystem
Imports Galnelio.Artikel
Imports PVscout.Dachzeichnung
Imports PVscout

Partial Public Class UserGestellsystemIXRATEC
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp


#Region "Zustandsvariablen"
    '-------------Variablen---------------
    Private WithEvents m_IXRATEC As PVscout.BaseGestellsystem.IXRATEC

#End Region

#Region "Eigenschaften"
    Private ReadOnly Property myMDIMain() As FrmMDIMain
        Get
            ' DirectCast fails if the parent is not an FrmMDIMain, and yields Nothing when there
            ' is no parent.
            Return DirectCast(Me.Parent, FrmMDIMain)
        End Get
    End Property


    ''' <summary>
    ''' The cast is re-evaluated on every access, so it always reflects whatever myGestellsystem
    ''' currently holds.
    ''' </summary>
    Private ReadOnly Property m_IXRATEC_Kommunikation() As PVscout.BaseGestellsystem.IXRATEC

        Get
            ' Throws InvalidCastException if the configured system is not a IXRATEC.
            Return DirectCast(myGestellsystem, PVscout.BaseGestellsystem.IXRATEC)

        End Get
    End Property

#End Region


#Region "Ereignisse"

#End Region


#Region "öffentliche Funktionen"

    ''' <summary>
    ''' Initialisiert das Gestellsytem für den selektierten Dachtyp
    ''' </summary>
    ''' <param name="p_Dachart">Die Dachart</param>
    ''' <param name="p_Eindeckung">Die Eindeckung des Daches</param>
    Public Sub initGestellsystemTyp(p_Dachart As Typ.Dachart, p_Eindeckung As Typ.Dacheindeckung) Implements IUserGestellsystemTyp.initGestellsystemTyp

        'jetzt das gestell für den Dachtyp konfigurieren
        initAnstellwinkel(getAktuellesDach().BaseGestellsystem.SonnenEinfallwinkel_grad)

        initSchienen()

        ' Single-layer systems always get one layer. Otherwise a trapezoid roof without
        ' Aufstaenderung gets one, and every other case gets two. For example, Trapez with
        ' Aufstaenderung gives 2.
        If (m_IXRATEC_Kommunikation.istEinlagig) Then

            m_IXRATEC_Kommunikation.AnzahlSchienenLagen = 1

        Else
            If (p_Dachart = Typ.Dachart.Trapez And Not m_IXRATEC_Kommunikation.istAufstaenderung) Then

                m_IXRATEC_Kommunikation.AnzahlSchienenLagen = 1

            Else

                m_IXRATEC_Kommunikation.AnzahlSchienenLagen = 2

            End If
        End If

    End Sub

    Public Sub initSchrauben() Implements IUserGestellsystemTyp.initSchrauben

        ' The hook set's own Eindeckung is passed in, so the comparison in initDachhaken is equal
        ' and the hooks are reloaded only while the combo box is still empty.
        If (Not IsNothing(m_IXRATEC_Kommunikation.Dachhaken)) Then

            initDachhaken(m_IXRATEC_Kommunikation.Dachhaken.Eindeckung)

        End If

    End Sub

#End Region

#Region "private Funktionen"

    Private Sub initDachhaken(p_Eindeckung As Typ.Dacheindeckung)

        Dim idxFalz As Integer
        Dim idxZiegel As Integer


        'Dachhaken selektieren
        '----------------------

        'nur neu laden wenn was neues da ist !!!
        If (cbDachhaken.Items.Count = 0 Or m_IXRATEC_Kommunikation.Dachhaken.Eindeckung <> p_Eindeckung) Then

            '   eventhandler SelectedIndexChangedEvent disablen
            RemoveHandler cbDachhaken.SelectedIndexChanged, AddressOf cbDachhaken_SelectedIndexChanged

            ' A value of -1 means no matching hook was found. A later match overwrites an earlier
            ' one, so the last matching item in the list wins.
            idxFalz = -1
            idxZiegel = -1

            m_IXRATEC_Kommunikation.initDachhaken(p_Eindeckung)

            cbDachhaken.Items.Clear()

            For Each haken As IXRATEC.Artikel.Haken In m_IXRATEC_Kommunikation.Dachhaken.Items

                cbDachhaken.Items.Add(haken)

                If (haken.bStehfalz) Then
                    idxFalz = cbDachhaken.Items.Count - 1
                End If

                If (haken.bZiegelwinkelhaken) Then
                    idxZiegel = cbDachhaken.Items.Count - 1
                End If

            Next


            ' The handler is reattached before the preselection below, so setting SelectedIndex
            ' does fire cbDachhaken_SelectedIndexChanged.
            AddHandler cbDachhaken.SelectedIndexChanged, AddressOf cbDachhaken_SelectedIndexChanged

            '--------------------------------------------------------------------------------------------------------------
            If ((p_Eindeckung = Typ.Dacheindeckung.Stehfalzdach Or p_Eindeckung = Typ.Dacheindeckung.Trapezdach) And idxFalz >= 0) Then

                cbDachhaken.SelectedIndex = idxFalz

            Else
                ' Stehfalz and trapezoid roofs preselect the standing seam hook, and tile roofs
                ' preselect the tile hook. Any other covering, or no match, leaves nothing
                ' selected after the Clear.
                If (p_Eindeckung = Typ.Dacheindeckung.Ziegeldach And idxZiegel >= 0) Then

                    cbDachhaken.SelectedIndex = idxZiegel

                End If
            End If
        End If


    End Sub

#End Region

#Region "Ereignisbehandlungen"

    ''' <summary>
    ''' WithEvents only wires this handler once m_IXRATEC has been assigned in
    ''' cbKlemmsystem_ValueChanged.
    ''' </summary>
    Private Sub m_IXRATEC_AnzahlSchienenLagenChanged() Handles m_IXRATEC.AnzahlSchienenLagenChanged

        initSchienen()


    End Sub

    ''' <summary>
    ''' Selektiert die zur Verfügung stehenden Schienen 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub initSchienen()

        Dim idxFalz As Integer
        Dim idxZiegel As Integer


        'nur neu laden wenn was neues da ist !!!
        If (cbSchienentyp.Items.Count = 0 Or Not (m_IXRATEC_Kommunikation.Modultraeger.getSchienentyp() = DirectCast(cbSchienentyp.SelectedItem, IXRATEC.Typ.Schienentyp))) Then

            ' The list is reloaded when it is empty or when the carrier's rail type differs from
            ' the selected item. The handler stays detached during the rebuild and the
            ' SelectedItem assignment, so neither fires it.
            RemoveHandler cbSchienentyp.SelectedIndexChanged, AddressOf cbSchienentyp_SelectedIndexChanged

            idxFalz = -1
            idxZiegel = -1

            m_IXRATEC_Kommunikation.initSchienen()


            cbSchienentyp.Items.Clear()

            ' Every rail type from the database is listed, and the selection is then set to the
            ' carrier's current type.
            For Each schiene As IXRATEC.Typ.Schienentyp In ModDatenbankIXRATEC.getDatabase_IXRATECSchienentyp()

                cbSchienentyp.Items.Add(schiene)

            Next

            cbSchienentyp.SelectedItem = m_IXRATEC_Kommunikation.Modultraeger.getSchienentyp()

            AddHandler cbSchienentyp.SelectedIndexChanged, AddressOf cbSchienentyp_SelectedIndexChanged


        End If

    End Sub

    Sub initKlemmen(p_Modul As PVModul)

        m_IXRATEC_Kommunikation.initKlemmen(p_Modul)

    End Sub

    ''' <summary>
    ''' This runs both for the combo box and for the control's own ValueChanged event.
    ''' </summary>
    Private Sub cbKlemmsystem_ValueChanged(sender As Object, e As EventArgs) Handles cbKlemmsystem.ValueChanged, Me.ValueChanged

        Dim newKlemmsystem As IXRATEC.Typ.Klemmsystem

        ' The lazy assignment also attaches the layer change handler.
        If (IsNothing(m_IXRATEC)) Then
            m_IXRATEC = m_IXRATEC_Kommunikation
        End If

        newKlemmsystem = DirectCast(cbKlemmsystem.SelectedItem, IXRATEC.Typ.Klemmsystem)

        ' Clamps are reinitialised only when the chosen system differs from the current one. The
        ' caption is then refreshed with the system's detail text.
        If (Not (newKlemmsystem = m_IXRATEC.Modulklemmen.Klemmsystem)) Then

            m_IXRATEC.Modulklemmen.initKlemmen(newKlemmsystem)

            Me.Text = m_IXRATEC.ISTDescriptionDetails

        End If

    End Sub

#End Region

#Region "implementiert Interface: IUserGestellsystemTyp"

    Sub initUserGestellsystem(p_GestTyp As Gestellsystem.Gestellsystemtyp) Implements IUserGestellsystemTyp.initUserGestellsystem


    End Sub


    Sub setOberflaeche(p_istFlachdach As Boolean) Implements IUserGestellsystemTyp.setOberflaeche


    End Sub

    Private Sub initAnstellwinkel(p_Winkel As Integer)


        m_IXRATEC_Kommunikation.SonnenEinfallwinkel_grad = p_Winkel
        ' The control shows the value read back from the system rather than the argument.
        numSonnenEinfallwinkel_grad.Value = m_IXRATEC_Kommunikation.SonnenEinfallwinkel_grad


    End Sub

#End Region

#Region "setControls"

#End Region


#Region "getControls"

#End Region

End Class
