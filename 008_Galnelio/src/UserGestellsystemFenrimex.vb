' Shows a Fenrimex rack in a type list and builds a new rack from the user's choice, as a panel
' inside the rack dialog FrmGestellsystem. GestellsystemAufGUISchreiben fills the list by roof
' kind, preselects the entry that matches the rack's flags and writes a sun angle into the parent
' form's numeric control. erstelleGestellsystemVonGUI later reads the selected entry back and
' wraps the matching system in a fresh Fenrimex. Parent must be set before the write method runs,
' because that method reads the roof kind and the angle control through it. The write method takes
' the roof kind from Parent and the build method takes it from the current roof, so both must
' agree for a selection to map back.
Imports PVscout.Dachzeichnung
Imports PVscout
Imports Galnelio.Typ

Public Class UserGestellsystemFenrimex
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    Sub GestellsystemAufGUISchreiben(ByVal p_Gestellsystem As PVscout.Dachzeichnung.BaseGestellsystem, ByVal p_SonnenEinfallwinkelGrad As Integer, ByVal p_VorGewaehlteDacheineckung As Galnelio.Typ.Dacheindeckung) Implements Galnelio.IUserGestellsystemTyp.GestellsystemAufGUISchreiben

        ' When the passed rack is not a Fenrimex, a new one takes the passed sun angle; otherwise
        ' the rack's own angle is used and the passed angle is ignored.
        Dim b As PVscout.BaseGestellsystem.Fenrimex = TryCast(p_Gestellsystem, PVscout.BaseGestellsystem.Fenrimex)

        If b Is Nothing Then
            b = New PVscout.BaseGestellsystem.Fenrimex()
            b.SonnenEinfallwinkel_grad = p_SonnenEinfallwinkelGrad
        End If

        ' Clearing first stops entries from an earlier call from piling up, so the list holds
        ' exactly the two types added below.
        comboGestellsystemTyp.Items.Clear()

        ' Flat roofs get the two Aero types, and every other roof kind gets Single and Double.
        If Dachart.Equals(CType(Parent, FrmGestellsystem).Dachart, Dachart.FLACHDACH) Then
            comboGestellsystemTyp.Items.Add(PVscout.Gestellsystem.GestellsystemManager.FENRIMEX_SUNFIX_AERO)
            comboGestellsystemTyp.Items.Add(PVscout.Gestellsystem.GestellsystemManager.FENRIMEX_SUNFIX_AERO_DUO)
        Else
            comboGestellsystemTyp.Items.Add(PVscout.Gestellsystem.GestellsystemManager.FENRIMEX_SUNFIX_SINGLE)
            comboGestellsystemTyp.Items.Add(PVscout.Gestellsystem.GestellsystemManager.FENRIMEX_SUNFIX_DOUBLE)
        End If

        ' The flags are tested in this order and the first true one decides. If none is set, index
        ' 0 picks whichever type was added first above: Aero on a flat roof, Single elsewhere.
        If b.istAufstaenderung Then
            comboGestellsystemTyp.selectedItem = PVscout.Gestellsystem.GestellsystemManager.FENRIMEX_SUNFIX_AERO
        ElseIf b.istAufstaenderungOstWest Then
            comboGestellsystemTyp.selectedItem = PVscout.Gestellsystem.GestellsystemManager.FENRIMEX_SUNFIX_AERO_DUO
        ElseIf b.istEinlagig Then
            comboGestellsystemTyp.selectedItem = PVscout.Gestellsystem.GestellsystemManager.FENRIMEX_SUNFIX_SINGLE
        ElseIf b.istZweilagig Then
            comboGestellsystemTyp.selectedItem = PVscout.Gestellsystem.GestellsystemManager.FENRIMEX_SUNFIX_DOUBLE
        Else
            comboGestellsystemTyp.SelectedIndex = 0
        End If

        ' Only angles from 1 to 90 are shown as they are. For any other value, such as 0, the
        ' current roof's stored angle is tried next (a stored 30 is shown as 30), and failing that
        ' the default from getSonnenEinfallsWinkel_grad.
        If b.SonnenEinfallwinkel_grad < 1 Or b.SonnenEinfallwinkel_grad > 90 Then

            Try

                If getAktuellesDach() IsNot Nothing AndAlso getAktuellesDach().BaseGestellsystem IsNot Nothing Then
                    ' A stored angle outside 1 to 90 fails this test, so the computed default is used
                    ' instead.
                    If getAktuellesDach().BaseGestellsystem.SonnenEinfallwinkel_grad >= 1 AndAlso getAktuellesDach().BaseGestellsystem.SonnenEinfallwinkel_grad <= 90 Then
                        Parent.numSonnenEinfallwinkel_grad.Value = getAktuellesDach().BaseGestellsystem.SonnenEinfallwinkel_grad
                    Else
                        Parent.numSonnenEinfallwinkel_grad.Value = getSonnenEinfallsWinkel_grad()
                    End If
                Else
                    Parent.numSonnenEinfallwinkel_grad.Value = getSonnenEinfallsWinkel_grad()
                End If

            Catch ex As Exception
                ' Any exception while reading the roof or computing the default sets the control
                ' to 0 instead of letting the error escape.
                Parent.numSonnenEinfallwinkel_grad.Value = CDec("0")
            End Try

        Else
            Parent.numSonnenEinfallwinkel_grad.Value = b.SonnenEinfallwinkel_grad
        End If

    End Sub

    ''' <summary>
    ''' Always returns a new Fenrimex, whatever rack was shown before. The inner system is chosen
    ''' from the current roof's roof kind and the selected type.
    ''' </summary>
    Function erstelleGestellsystemVonGUI(ByVal p_DatenVonOberflaecheUbernehmen As Boolean) As PVscout.Dachzeichnung.BaseGestellsystem Implements Galnelio.IUserGestellsystemTyp.erstelleGestellsystemVonGUI

        Dim baseGestellsystem As PVscout.BaseGestellsystem.Fenrimex

        baseGestellsystem = New PVscout.BaseGestellsystem.Fenrimex

        ' A current roof of type DatenDachzeichnung is required here. Its roof kind, not Parent's,
        ' picks the branch below.
        Dim aktuellesDach As PVscout.Dachzeichnung.DatenDachzeichnung = CType(getAktuellesDach, PVscout.Dachzeichnung.DatenDachzeichnung)
        Dim aktuelleDachart As Dachart = aktuellesDach.Dachart

        If aktuelleDachart = Dachart.FLACHDACH Then
            If DirectCast(comboGestellsystemTyp.selectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.FENRIMEX_SUNFIX_AERO Then
                baseGestellsystem.erzeugeIGestellsystem(New PVscout.Gestellsystem.Fenrimex.SunfixAero)
            ElseIf DirectCast(comboGestellsystemTyp.selectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.FENRIMEX_SUNFIX_AERO_DUO Then
                baseGestellsystem.erzeugeIGestellsystem(New PVscout.Gestellsystem.Fenrimex.SunfixAeroDuo)
            Else
                ' A selection that matches neither Aero type falls back to SunfixAero.
                baseGestellsystem.erzeugeIGestellsystem(New PVscout.Gestellsystem.Fenrimex.SunfixAero)
            End If
        Else
            If DirectCast(comboGestellsystemTyp.selectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.FENRIMEX_SUNFIX_SINGLE Then
                baseGestellsystem.erzeugeIGestellsystem(New PVscout.Gestellsystem.Fenrimex.SunfixPlusSingle)
            ElseIf DirectCast(comboGestellsystemTyp.selectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.FENRIMEX_SUNFIX_DOUBLE Then
                baseGestellsystem.erzeugeIGestellsystem(New PVscout.Gestellsystem.Fenrimex.SunfixPlusDouble)
            Else
                ' In the same way, any other selection on a non-flat roof yields SunfixPlusSingle.
                baseGestellsystem.erzeugeIGestellsystem(New PVscout.Gestellsystem.Fenrimex.SunfixPlusSingle)
            End If
        End If

        Return baseGestellsystem
    End Function

    ''' <summary>
    ''' The host form. GestellsystemAufGUISchreiben reads its roof kind and writes the sun angle
    ''' into its numeric control.
    ''' </summary>
    Public Property Parent As FrmGestellsystem Implements Galnelio.IUserGestellsystemTyp.Parent
        Get
            Return m_Parent
        End Get
        Set(ByVal value As FrmGestellsystem)
            m_Parent = value
        End Set
    End Property

    Private m_Parent As FrmGestellsystem

    ''' <summary>
    ''' Returns the control itself so the host can place it through the interface.
    ''' </summary>
    Public ReadOnly Property MainControl As Galnelio.UserControl Implements Galnelio.IUserGestellsystemTyp.MainControl
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Only the Single selection assigns a picture, and for the other three types the picture box
    ''' keeps its current image. In every case the picture box is then moved in front of its sibling
    ''' controls.
    ''' </summary>
    Private Sub init_pGestellsystem()

        If DirectCast(comboGestellsystemTyp.selectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.FENRIMEX_SUNFIX_SINGLE Then
            Me.pbGestellsystem.BackgroundImage = My.Resources.Mach1
        ElseIf DirectCast(comboGestellsystemTyp.selectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.FENRIMEX_SUNFIX_DOUBLE Then
        ElseIf DirectCast(comboGestellsystemTyp.selectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.FENRIMEX_SUNFIX_AERO Then
        ElseIf DirectCast(comboGestellsystemTyp.selectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.FENRIMEX_SUNFIX_AERO_DUO Then
        End If

        Me.pbGestellsystem.BringToFront()

    End Sub

    Public Sub initAnstellwinkel(ByVal p_Winkel As Integer) Implements Galnelio.IUserGestellsystemTyp.initAnstellwinkel
        'Not Implemented
    End Sub

End Class
