''' <summary>
''' A user control that moves a SelraRio rack system between the rack-system form and a data object.
''' GestellsystemAufGUISchreiben refills the type combo for the current roof and selects the
''' east-west type or the first entry. It then puts a sun incidence angle between 1 and 90 into the
''' parent form's numeric field. erstelleGestellsystemVonGUI reads that field and the combo back,
''' adds the parent's project and PV module and the current roof's loads and slope, and builds a new
''' SelraRio. Both methods read the form through Parent and the roof through
''' ModPVscout.getAktuellesDach, so Parent must be set before either is called.
''' </summary>
Public Class UserGestellsystemSelraRio
    Implements Galnelio.IUserGestellsystemTyp

    Private m_Parent As FrmGestellsystem

    Public Sub GestellsystemAufGUISchreiben(ByVal p_Gestellsystem As PVscout.Dachzeichnung.BaseGestellsystem,
                                            ByVal p_SonnenEinfallwinkelGrad As Integer,
                                            ByVal p_VorGewaehlteDacheineckung As Galnelio.Typ.Dacheindeckung) Implements Galnelio.IUserGestellsystemTyp.GestellsystemAufGUISchreiben

        Dim aktuellesDach As PVscout.Dachzeichnung.DatenDachzeichnung = ModPVscout.getAktuellesDach

        Me.initDachhaken(aktuellesDach.Dacheindeckung)

        ' TryCast gives Nothing both when no system is passed and when the passed system is of
        ' another class, and both cases take the branch below.
        Dim aktuellesGestellsystem As PVscout.BaseGestellsystem.SelraRio = TryCast(p_Gestellsystem, PVscout.BaseGestellsystem.SelraRio)

        ' -> bei neu eingezeichnetem Dach gibt es noch kein Gestell, das wird bei dem ersten Aufruf angelegt
        If (aktuellesGestellsystem Is Nothing) Then
            aktuellesGestellsystem = New PVscout.BaseGestellsystem.SelraRio()
            aktuellesGestellsystem.SonnenEinfallwinkel_grad = p_SonnenEinfallwinkelGrad
        End If

        Dim istFlachdach As Boolean = False
        If Galnelio.Typ.Dachart.Equals(CType(Me.Parent, FrmGestellsystem).Dachart, Galnelio.Typ.Dachart.FLACHDACH) Then
            istFlachdach = True
        End If

        ' The combo is refilled before any selection is made, since the items to select come from
        ' this call.
        Me.initGestellsystemAnzahlSchienenLagen(aktuellesDach.Dachart, aktuellesDach.Dacheindeckung)

        If aktuellesGestellsystem.istAufstaenderungOstWest() Then
            Me.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.SELRARIO_MIRALUX3_AUFSTAENDERUNG_OSTWEST
        Else
            Me.comboGestellsystemTyp.SelectedIndex = 0
        End If

        ' An angle outside 1..90, such as 0 from a fresh object, falls back first to the roof's
        ' stored system and then to the global value. For example, with a stored 95 and a roof
        ' system holding 30, the field shows 30 and the method returns. Any exception on this path
        ' sets the field to 0.
        If aktuellesGestellsystem.SonnenEinfallwinkel_grad < 1 Or aktuellesGestellsystem.SonnenEinfallwinkel_grad > 90 Then
            Try

                If (ModPVscout.getAktuellesDach() IsNot Nothing) Then
                    If ModPVscout.getAktuellesDach.BaseGestellsystem IsNot Nothing Then
                        If ModPVscout.getAktuellesDach.BaseGestellsystem.SonnenEinfallwinkel_grad() >= 1 AndAlso ModPVscout.getAktuellesDach.BaseGestellsystem.SonnenEinfallwinkel_grad() <= 90 Then
                            Parent.numSonnenEinfallwinkel_grad.Value = ModPVscout.getAktuellesDach.BaseGestellsystem.SonnenEinfallwinkel_grad()
                            Return
                        End If
                    End If
                End If
                Parent.numSonnenEinfallwinkel_grad.Value = ModPVscout.getSonnenEinfallsWinkel_grad()
            Catch ex As Exception
                Parent.numSonnenEinfallwinkel_grad.Value = CDec("0")

            End Try
        Else
            Parent.numSonnenEinfallwinkel_grad.Value = aktuellesGestellsystem.SonnenEinfallwinkel_grad()
        End If
    End Sub

    Public Function erstelleGestellsystemVonGUI(ByVal p_DatenVonOberflaecheUbernehmen As Boolean) As PVscout.Dachzeichnung.BaseGestellsystem Implements Galnelio.IUserGestellsystemTyp.erstelleGestellsystemVonGUI

        Dim dc As PVscout.BaseGestellsystem.SelraRio = New PVscout.BaseGestellsystem.SelraRio()
        Dim aktuellesDach As PVscout.Dachzeichnung.DatenDachzeichnung = ModPVscout.getAktuellesDach
        ' CInt rounds the decimal to the nearest even integer on ties, so 30.5 becomes 30 and 31.5
        ' becomes 32.
        Dim lSonnenEinfallwinkel As Integer = CInt(CType(Me.Parent, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value)

        If p_DatenVonOberflaecheUbernehmen Then
            ' The combo index is zero-based, so index 0 means one rail layer and index 1 means
            ' two. Without a selection, or when p_DatenVonOberflaecheUbernehmen is False, the
            ' object keeps its own default.
            If Not Me.comboGestellsystemTyp.SelectedIndex = -1 Then
                dc.AnzahlSchienenLagen = Me.comboGestellsystemTyp.SelectedIndex + 1
            End If
        End If

        Dim lProjekt = CType(Me.Parent, FrmGestellsystem).Projekt

        Dim tmptuple As Tuple(Of Decimal, Decimal) = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(lProjekt, aktuellesDach)

        ' The tuple holds the snow load in Item1 and the wind load in Item2, so the order is the
        ' reverse of these two lines.
        Dim lWindLast = tmptuple.Item2
        Dim lSchneeLast = tmptuple.Item1

        Dim lPVModul As Galnelio.Artikel.PVModul = CType(Me.Parent, FrmGestellsystem).PVModul
        Dim lNeigung As Decimal = aktuellesDach.DachNeigung_grad
        Dim lDachart As Galnelio.Typ.Dachart = aktuellesDach.Dachart

        ' Is compares references, so only the manager's own constant instance matches here.
        If CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) Is PVscout.Gestellsystem.GestellsystemManager.SELRARIO_MIRALUX3_AUFSTAENDERUNG_OSTWEST Then
            dc.erzeugeIGestellsystem(SelraRio.Typ.Gestellsystem.AUFSTAENDERUNG_MIRALUX3_OST_WEST, lPVModul, lWindLast, lSchneeLast, lNeigung, lSonnenEinfallwinkel)
            Return dc
        End If

        ' Any other selection, including none, reaches this same call with identical arguments.
        dc.erzeugeIGestellsystem(SelraRio.Typ.Gestellsystem.AUFSTAENDERUNG_MIRALUX3_OST_WEST, lPVModul, lWindLast, lSchneeLast, lNeigung, lSonnenEinfallwinkel)

        Return dc
    End Function

    ''' <summary>
    ''' Both public methods reach the form through this property, so it has to be assigned first.
    ''' </summary>
    Public Property Parent As FrmGestellsystem Implements Galnelio.IUserGestellsystemTyp.Parent
        Get
            Return m_Parent
        End Get
        Set(ByVal value As FrmGestellsystem)
            m_Parent = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the control itself so the host form can embed it.
    ''' </summary>
    Public ReadOnly Property MainControl As Galnelio.UserControl Implements Galnelio.IUserGestellsystemTyp.MainControl
        Get
            Return Me
        End Get
    End Property

    Private Sub initDachhaken(ByVal p_Dacheindeckung As Galnelio.Typ.Dacheindeckung)

    End Sub

    Private Sub initSchrauben()

    End Sub

    Public Sub initAnstellwinkel(ByVal p_Winkel As Integer) Implements Galnelio.IUserGestellsystemTyp.initAnstellwinkel

    End Sub

    Private Sub initGestellsystemAnzahlSchienenLagen(ByVal p_Dachart As Galnelio.Typ.Dachart, ByVal p_Eindeckung As Galnelio.Typ.Dacheindeckung)

        ' Clearing drops the previous selection, so the items are exactly the types the manager
        ' lists for SelraRio with this roof type and covering.
        Me.comboGestellsystemTyp.Items.Clear()

        For Each lTyp As PVscout.Gestellsystem.Gestellsystemtyp In PVscout.Gestellsystem.GestellsystemManager.getMoeglicheTypen(PVscout.Gestellsystem.Hersteller.SelraRio, p_Dachart, p_Eindeckung)
            Me.comboGestellsystemTyp.Items.Add(lTyp)
        Next

    End Sub

    Private Sub comboGestellsystemTyp_SelectedIndexChanged(ByVal p_sender As Object, ByVal p_e As System.EventArgs) Handles comboGestellsystemTyp.SelectedIndexChanged

    End Sub

End Class
