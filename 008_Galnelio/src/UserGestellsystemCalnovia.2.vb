' Hosts the Calnovia-specific rack settings inside the rack form and turns them into a configured
' Calnovia rack object. The form assigns itself through Parent, and the rack builder then reads
' the row spacing, the sun angle and the module from that form. erstelleGestellsystemVonGUI takes
' the roof data set and optionally copies the panel's combo and checkbox choices onto a new rack.
' It then fetches the wind and snow loads for the project and roof. Finally it picks the rack
' system from the roof type and the selected system entry and calls erzeugeIGestellsystem once.
' initAnstellwinkel pushes an angle into the numeric field that the builder reads back later.
Partial Public Class UserGestellsystemCalnovia
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

#Region "Eigenschaften"

    ''' <summary>
    ''' Shadows hides the base control's Parent, so code that holds this panel through a
    ''' Galnelio.UserControl reference gets the base member and not this form-typed one.
    ''' </summary>
    Public Shadows Property Parent() As FrmGestellsystem Implements Galnelio.IUserGestellsystemTyp.Parent
        Get
            Return m_Parent
        End Get
        Set(ByVal value As FrmGestellsystem)
            ' Holds the form that the builder reads the row spacing, the sun angle and the module
            ' from, so it must be assigned before the builder runs.
            m_Parent = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the panel itself, so the interface hands out this very control to be hosted.
    ''' </summary>
    Public ReadOnly Property MainControl() As Galnelio.UserControl Implements Galnelio.IUserGestellsystemTyp.MainControl
        Get
            Return Me
        End Get
    End Property

#End Region

#Region "Methoden"

    ''' <summary>
    ''' Builds a Calnovia rack from the roof data set and this panel. Parent must be set before
    ''' calling, since the module and row spacing are read from it. The flag only controls whether
    ''' panel settings are copied onto the rack, but the rack-type combo and angle radio buttons are
    ''' read either way.
    ''' </summary>
    Public Function erstelleGestellsystemVonGUI(ByVal p_DatenVonOberflaecheUbernehmen As Boolean) As PVscout.Dachzeichnung.BaseGestellsystem Implements Galnelio.IUserGestellsystemTyp.erstelleGestellsystemVonGUI

        '***************************************
        ' Initialisierung
        '***************************************

        Dim l_Schnee_Dach As Decimal
        Dim l_Windlast As Decimal
        Dim l_Dachneigung As Decimal
        Dim l_modulNeigungMatrix As Boolean
        Dim l_Modul As Galnelio.Artikel.PVModul

        'Datensatz aus Datenblatt
        Dim l_Dachdatensatz As PVscout.Dachzeichnung.DatenDachzeichnung  'WICHTIG: Die Variablen müssen aus der Datensatzklass auch den gleichen Namen haben, wie die Control-Namen der Textboxen.
        ' Supplies the module, pitch, roof type, construction type, orientation and Integer2 that
        ' are passed on to the rack constructor and to erzeugeIGestellsystem.
        l_Dachdatensatz = getAktuellesDach()

        '***************************************
        ' Gestell erzeugen
        '***************************************
        Dim l_IGestell As PVscout.BaseGestellsystem.Calnovia = Nothing
        ' The constructor gets the roof data set's module, while erzeugeIGestellsystem below gets
        ' the form's PVModul.
        l_IGestell = New PVscout.BaseGestellsystem.Calnovia(CType(l_Dachdatensatz.Modul, Galnelio.Artikel.PVModul))

        If p_DatenVonOberflaecheUbernehmen Then

            ' Stand, angle and row spacing are copied only while the stand combo is enabled.
            ' Otherwise these rack properties keep whatever the constructor gave them.
            If Me.cmbStuetze.Enabled Then
                l_IGestell.Stuetze = CType(Me.cmbStuetze.Value, Calnovia.Artikel.Stuetze)
                l_IGestell.Anstellwinkel_grad = CInt(Me.uneAnstellwinkel.Value)
                l_IGestell.Reihenabstand = CInt(Me.Parent.uneReihenabstand.Value)
            End If

            ' A SelectedIndex of -1 means nothing is chosen, so the rack keeps its own value
            ' instead of receiving a cast of an empty selection.
            If Me.cmbBefestigungsmittel.SelectedIndex <> -1 Then
                l_IGestell.CalnoviaDacheindeckung = CType(Me.cmbBefestigungsmittel.Value, Calnovia.Typ.Befestigungsmittel)
            End If

            If Me.cmbHakenVariante.SelectedIndex <> -1 Then
                l_IGestell.HakenVariante = CType(Me.cmbHakenVariante.Value, Calnovia.Artikel.Haken.Variante)
            End If

            If Me.cmbGestellsystem.SelectedIndex <> -1 Then
                ' The variant is one-based: the first list entry (index 0) becomes variant 1, the
                ' third (index 2) becomes 3.
                l_IGestell.Systemvariante = Me.cmbGestellsystem.SelectedIndex + 1
            End If

            ' The hook is cleared explicitly when the combo is disabled, so a value left in the
            ' inactive combo never reaches the rack.
            If Me.cmbDachbefestigung.Enabled Then
                l_IGestell.Dachhaken = CType(Me.cmbDachbefestigung.Value, Galnelio.Interface.Statik.IDachbefestigung)
            Else
                l_IGestell.Dachhaken = Nothing
            End If

            ' AndAlso short-circuits, so the cast to SchienenlaengenAuswahl only runs when the
            ' combo is shown and holds a selection. Only its Laenge is stored.
            If Me.cmbSchienenlaenge.Visible AndAlso Me.cmbSchienenlaenge.Value IsNot Nothing Then
                l_IGestell.Schienenlaenge = CType(Me.cmbSchienenlaenge.Value, SchienenlaengenAuswahl).Laenge
            End If

            l_IGestell.KlickTop = (Me.cmbHakenVariante.Value = Calnovia.Artikel.Haken.Variante.KlickTop)
            ' The checkbox is phrased negatively: checking "without connector" sets
            ' Schienenverbinder to False.
            l_IGestell.Schienenverbinder = Not Me.chkOhneSchienenverbinder.Checked

            ' The same profile choice feeds both TraegerProfilArt and TraegerProfilArtGt.
            If Me.cmbTraegerprofil.SelectedIndex <> -1 Then
                l_IGestell.TraegerProfilArt = CType(Me.cmbTraegerprofil.Value, Calnovia.Typ.TraegerProfilArt)
                l_IGestell.TraegerProfilArtGt = CType(Me.cmbTraegerprofil.Value, Calnovia.Typ.TraegerProfilArt)
            End If

            If Me.cmbKlemmsystem.SelectedIndex <> -1 Then
                l_IGestell.Klemmsystem = CType(Me.cmbKlemmsystem.Value, Calnovia.Typ.Klemmsystem)
                ' The three flags are derived from the clamp system. For example, RAPID_SW gives
                ' Rapid True, Kralle False and Erdung False, and KRALLE gives only Kralle True.
                ' They change only when a clamp system is selected.
                l_IGestell.RapidKlemmeVerwenden = (l_IGestell.Klemmsystem = Calnovia.Typ.Klemmsystem.RAPID OrElse l_IGestell.Klemmsystem = Calnovia.Typ.Klemmsystem.RAPID_SW)
                l_IGestell.KralleKlemmeVerwenden = (l_IGestell.Klemmsystem = Calnovia.Typ.Klemmsystem.KRALLE)
                l_IGestell.MitErdung = (l_IGestell.Klemmsystem = Calnovia.Typ.Klemmsystem.ALUMINIUM_MIT_ERDUNG OrElse l_IGestell.Klemmsystem = Calnovia.Typ.Klemmsystem.RAPID_MIT_ERDUNG)
            End If

            ' Only RAPID_SW sets Schwarz; every other clamp system leaves the property untouched.
            If l_IGestell.Klemmsystem = Calnovia.Typ.Klemmsystem.RAPID_SW Then
                l_IGestell.Schwarz = True
            End If

            ' A screw is stored only when the checkbox is ticked and an entry is selected.
            ' Otherwise the rack gets Nothing.
            If Me.chkSchraube.Checked AndAlso Me.cmbSchraube.SelectedIndex <> -1 Then
                l_IGestell.Holzschraube = CType(Me.cmbSchraube.Value, Calnovia.Artikel.Schraube)
            Else
                l_IGestell.Holzschraube = Nothing
            End If

            ' This depends only on the form field being enabled, so the row spacing is taken even
            ' when the stand combo is disabled.
            If Me.Parent.uneReihenabstand.Enabled Then
                l_IGestell.Reihenabstand = CInt(Me.Parent.uneReihenabstand.Value)
            End If

        End If

        ' Schneelast am Boden und Windlast aus den Nutzlasten anhand der relevanten Norm holen, da Eurocode andere Windgeschwindigkeit fordert 
        Dim l_LastenAusLastManager As Tuple(Of Decimal, Decimal) = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(ModPVscout.g_projekt, l_Dachdatensatz)

        '***************************************
        ' Variablen initialisieren
        '***************************************
        l_Windlast = l_LastenAusLastManager.Item2
        ' Item2 of the converter's tuple is the wind load and Item1 the snow load. This order must
        ' match the converter, or the two loads are swapped in every erzeugeIGestellsystem call.
        l_Schnee_Dach = l_LastenAusLastManager.Item1

        l_Modul = CType(Me.Parent, FrmGestellsystem).PVModul
        l_Dachneigung = CDec(l_Dachdatensatz.Dachneigung)
        ' A hidden matrix checkbox counts as unchecked, even if it is still ticked from an earlier
        ' roof.
        l_modulNeigungMatrix = Me.chkModulneigungMatrix.Visible AndAlso Me.chkModulneigungMatrix.Checked

        Dim l_Dachart As Galnelio.Typ.Dachart = CType(l_Dachdatensatz.Dachart, Galnelio.Typ.Dachart)

        ' Flat roofs get raised systems; every other roof type gets a roof-parallel system.
        If l_Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
            ' the sun angle of the frame's field (shown for flat roofs), which erzeugeIGestellsystem hands to the AluGrid's shading distance
            l_IGestell.SonnenEinfallwinkel_grad = CInt(Me.Parent.numSonnenEinfallwinkel_grad.Value)

            ' Each AluGrid branch overwrites any angle copied from uneAnstellwinkel. AluGrid and
            ' AluGridPlus read the 10/15 radio buttons, the two 100 variants read their own pair,
            ' and with neither button checked the angle falls back to 10 degrees. The Calnovia
            ' system value is cast to the Galnelio enum by its underlying number.
            If CType(Me.cmbGestellsystem.Value, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID Then
                If Me.rbAluGrid10.Checked Then
                    l_IGestell.Anstellwinkel_grad = 10
                ElseIf Me.rbAluGrid15.Checked Then
                    l_IGestell.Anstellwinkel_grad = 15
                Else
                    l_IGestell.Anstellwinkel_grad = 10
                End If
                ' All flat-roof calls pass False as the eighth argument, where the pitched-roof
                ' clamp systems pass Integer2.
                l_IGestell.erzeugeIGestellsystem(CType(Calnovia.Typ.Gestellsystem.AluGrid, Galnelio.Typ.Gestellsystem), l_Modul, l_Windlast, l_Schnee_Dach, l_Dachneigung, l_modulNeigungMatrix, CType(l_Dachdatensatz.Typ, Galnelio.Typ.Dachkonstruktion), False, l_Dachdatensatz.Ausrichtung, Nothing)

            ElseIf CType(Me.cmbGestellsystem.Value, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID_PLUS Then
                If Me.rbAluGrid10.Checked Then
                    l_IGestell.Anstellwinkel_grad = 10
                ElseIf Me.rbAluGrid15.Checked Then
                    l_IGestell.Anstellwinkel_grad = 15
                Else
                    l_IGestell.Anstellwinkel_grad = 10
                End If
                l_IGestell.erzeugeIGestellsystem(CType(Calnovia.Typ.Gestellsystem.AluGridPlus, Galnelio.Typ.Gestellsystem), l_Modul, l_Windlast, l_Schnee_Dach, l_Dachneigung, l_modulNeigungMatrix, CType(l_Dachdatensatz.Typ, Galnelio.Typ.Dachkonstruktion), False, l_Dachdatensatz.Ausrichtung, Nothing)

            ElseIf CType(Me.cmbGestellsystem.Value, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID_100 Then
                If Me.rbAluGrid100_10.Checked Then
                    l_IGestell.Anstellwinkel_grad = 10
                ElseIf Me.rbAluGrid100_15.Checked Then
                    l_IGestell.Anstellwinkel_grad = 15
                Else
                    l_IGestell.Anstellwinkel_grad = 10
                End If
                l_IGestell.erzeugeIGestellsystem(CType(Calnovia.Typ.Gestellsystem.AluGrid100, Galnelio.Typ.Gestellsystem), l_Modul, l_Windlast, l_Schnee_Dach, l_Dachneigung, l_modulNeigungMatrix, CType(l_Dachdatensatz.Typ, Galnelio.Typ.Dachkonstruktion), False, l_Dachdatensatz.Ausrichtung, Nothing)

            ElseIf CType(Me.cmbGestellsystem.Value, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID_100_PLUS Then
                If Me.rbAluGrid100_10.Checked Then
                    l_IGestell.Anstellwinkel_grad = 10
                ElseIf Me.rbAluGrid100_15.Checked Then
                    l_IGestell.Anstellwinkel_grad = 15
                Else
                    l_IGestell.Anstellwinkel_grad = 10
                End If
                l_IGestell.erzeugeIGestellsystem(CType(Calnovia.Typ.Gestellsystem.AluGrid100Plus, Galnelio.Typ.Gestellsystem), l_Modul, l_Windlast, l_Schnee_Dach, l_Dachneigung, l_modulNeigungMatrix, CType(l_Dachdatensatz.Typ, Galnelio.Typ.Dachkonstruktion), False, l_Dachdatensatz.Ausrichtung, Nothing)

            Else
                ' Any other flat-roof selection builds the angle-raised system. It uses whatever
                ' angle the rack holds, which comes from uneAnstellwinkel only if it was copied
                ' above.
                l_IGestell.erzeugeIGestellsystem(Galnelio.Typ.Gestellsystem.AufstaenderungWinkel, l_Modul, l_Windlast, l_Schnee_Dach, l_Dachneigung, l_modulNeigungMatrix, CType(l_Dachdatensatz.Typ, Galnelio.Typ.Dachkonstruktion), False, l_Dachdatensatz.Ausrichtung, Nothing)
            End If

        Else

            If CType(Me.cmbGestellsystem.Value, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_EINLAGIG Then
                ' Both the one-layer and two-layer clamp systems forward the roof's Integer2,
                ' while SingleFix gets False.
                l_IGestell.erzeugeIGestellsystem(Galnelio.Typ.Gestellsystem.EinlagigesKlemmsystem, l_Modul, l_Windlast, l_Schnee_Dach, l_Dachneigung, l_modulNeigungMatrix, CType(l_Dachdatensatz.Typ, Galnelio.Typ.Dachkonstruktion), l_Dachdatensatz.Integer2, l_Dachdatensatz.Ausrichtung, Nothing)

            ElseIf CType(Me.cmbGestellsystem.Value, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ZWEILAGIG Then
                l_IGestell.erzeugeIGestellsystem(Galnelio.Typ.Gestellsystem.ZweilagigesKlemmsystem, l_Modul, l_Windlast, l_Schnee_Dach, l_Dachneigung, l_modulNeigungMatrix, CType(l_Dachdatensatz.Typ, Galnelio.Typ.Dachkonstruktion), l_Dachdatensatz.Integer2, l_Dachdatensatz.Ausrichtung, Nothing)

            ElseIf CType(Me.cmbGestellsystem.Value, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_SINGLEFIX Then
                l_IGestell.erzeugeIGestellsystem(CType(Calnovia.Typ.Gestellsystem.SingleFix, Galnelio.Typ.Gestellsystem), l_Modul, l_Windlast, l_Schnee_Dach, l_Dachneigung, l_modulNeigungMatrix, CType(l_Dachdatensatz.Typ, Galnelio.Typ.Dachkonstruktion), False, l_Dachdatensatz.Ausrichtung, Nothing)

            Else
                ' An unmatched selection on a pitched roof falls back to the same one-layer clamp
                ' system as the first branch.
                l_IGestell.erzeugeIGestellsystem(Galnelio.Typ.Gestellsystem.EinlagigesKlemmsystem, l_Modul, l_Windlast, l_Schnee_Dach, l_Dachneigung, l_modulNeigungMatrix, CType(l_Dachdatensatz.Typ, Galnelio.Typ.Dachkonstruktion), l_Dachdatensatz.Integer2, l_Dachdatensatz.Ausrichtung, Nothing)
            End If

        End If

        ' The returned rack has already been built by exactly one erzeugeIGestellsystem call,
        ' chosen by roof type and system entry.
        Return l_IGestell
    End Function

    ''' <summary>
    ''' The value set here is read back by the builder only when copying is requested and the stand
    ''' combo is enabled. The AluGrid branches on flat roofs replace it with 10 or 15.
    ''' </summary>
    Public Sub initAnstellwinkel(ByVal p_Winkel As Integer) Implements Galnelio.IUserGestellsystemTyp.initAnstellwinkel
        Me.uneAnstellwinkel.Value = CDec(p_Winkel)
    End Sub

#End Region

End Class
