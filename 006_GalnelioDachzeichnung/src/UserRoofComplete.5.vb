Imports Galnelio.Dachzeichnung.Controls
Imports System.Drawing.Drawing2D
Imports System.ComponentModel

Partial Public Class UserRoofComplete
    Inherits System.Windows.Forms.UserControl

#Region "Variablen"


#End Region

#Region "Eigenschaften"

    ''' <summary>
    ''' Wie hoch ist das Lineal auf der unteren Seite (x-Balken)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Lineal"), _
    System.ComponentModel.Description("Wie hoch ist das Lineal auf der unteren Seite, x-Achse"), _
    System.ComponentModel.DefaultValue(GetType(Integer), "50"), Browsable(True)> _
    Public Property LinealHoeheAufDerUnterenSeite_pixel() As Integer
        Get
            Return Me.m_LinealHoeheAufDerUnterenSeite_pixel
        End Get
        Set(ByVal value As Integer)
            Me.m_LinealHoeheAufDerUnterenSeite_pixel = value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Description("Sollen die Dacheckpunkte markiert sein, wenn das Dach selektiert ist?"), _
    System.ComponentModel.DefaultValue(GetType(Boolean), "True"), _
    System.ComponentModel.Category("Steuerung"), Browsable(True)> _
    Public Property ZeigeDacheckPunkte() As Boolean
        Get
            Return Me.m_zeigeDacheckPunkte
        End Get
        Set(ByVal value As Boolean)
            ' Nothing is repainted here, so the change shows on the next paint.
            Me.m_zeigeDacheckPunkte = value
        End Set
    End Property

    <Browsable(True), Description("Soll das Lineal angezeigt werden?"), _
    DefaultValue(GetType(Boolean), "True"), Category("Dach")> _
    Public Property ZeigeLineal() As Boolean
        Get
            Return Me.m_zeigeLineal
        End Get
        Set(ByVal value As Boolean)
            Me.m_zeigeLineal = value
            ' The ruler takes LinealHoeheAufDerUnterenSeite_pixel on the left and at the bottom,
            ' so the drawing panel is shifted right and shrunk by that amount in both dimensions.
            If Not value Then
                Me.RoofFrame.Location = New System.Drawing.Point(0, 0)
                Me.RoofFrame.Size = New Size(Me.Size.Width, Me.Size.Height)
            Else
                Me.RoofFrame.Location = New System.Drawing.Point(Me.LinealHoeheAufDerUnterenSeite_pixel, 0)
                Me.RoofFrame.Size = New Size(Me.Size.Width - Me.LinealHoeheAufDerUnterenSeite_pixel, Me.Size.Height - Me.LinealHoeheAufDerUnterenSeite_pixel)
            End If
            ' Must run after the panel is resized, because the factor is computed from the panel
            ' size.
            Me.UpdateFactor()
            Me.Invalidate()
        End Set
    End Property


    <Description("Sollen die Zonen F und G angezeigt werden?"), _
    Browsable(True), _
    DefaultValue(GetType(Boolean), "True"), Category("Dach")> _
    Public Property ZeigeZonenFundG() As Boolean
        Get
            Return Me.m_zeigeZonenFundG
        End Get
        Set(ByVal value As Boolean)
            Me.m_zeigeZonenFundG = value
            Me.Invalidate()
        End Set
    End Property

    <Description("Soll Dachkonstruktion (Sparren oder Pfetten) angezeigt werden?"), _
    Browsable(True), _
    Category("Dach"), _
    DefaultValue(GetType(Boolean), "True")> _
    Public Property ZeigeDachkonstruktion() As Boolean
        Get
            ' Every read of this property, including reads by the designer, raises
            ' DachkonstruktionAusblenden with the stored value and the validity of the drawing
            ' loaded from file.
            RaiseEvent DachkonstruktionAusblenden(Me.m_zeigeDachkonstruktion, Me.RoofElemente1.ZeichneAusDateiIsGueltig)
            Return Me.m_zeigeDachkonstruktion

        End Get
        Set(ByVal value As Boolean)
            Me.m_zeigeDachkonstruktion = value
            Me.Invalidate()
        End Set
    End Property


#Region "Modulhöhe"

    Public Property farbEinstellung() As Farbeinstellungen
        Get
            Return Me.m_farbeinstellung
        End Get
        Set(ByVal value As Farbeinstellungen)
            Me.m_farbeinstellung = value
            ' Refresh repaints at once, so the new colours appear immediately.
            Me.Refresh()
        End Set
    End Property
    Public Property Dacheckpunkte_cm() As System.Drawing.PointF()
        Get
            Return Me.RoofElemente1.Dacheckpunkte_cm
        End Get
        Set(ByVal value As System.Drawing.PointF())
            If (value IsNot Nothing) Then
                ' The array is cloned so that later changes to the caller's array do not move the
                ' roof corners. Nothing is ignored, and the existing points stay.
                Me.RoofElemente1.Dacheckpunkte_cm = CType(value.Clone, System.Drawing.PointF())
            End If
        End Set
    End Property

    Public Property ModulHoeheZ_m() As Decimal
        Get
            Return Me.RoofElemente1.ModulHoeheZ_m
        End Get
        Set(ByVal value As Decimal)
            Me.RoofElemente1.ModulHoeheZ_m = value
        End Set
    End Property


#End Region


#End Region

#Region "Funktionen"


    ''' <summary>
    ''' Wenn die grundlegendenInformationen der PVModule sich geändert haben, dann muss auch in dieser UI
    ''' ein Update erfolgen. dieses wird hier gemacht.
    ''' </summary>
    ''' <param name="p_PVModul"></param>
    ''' <remarks></remarks>
    Public Sub UpdateModul(ByVal p_PVModul As Galnelio.Interface.Zeichnung.IPVModul, Optional p_Reset As Boolean = True)
        ' An error while updating the module is only shown to the user, and the roof is drawn
        ' anyway.
        Try
            Me.aktualisierePVModul(p_PVModul)

        Catch ex As Exception
            MessageBox.Show("Error" & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace)
        End Try
        If p_Reset Then
            ' A reset reloads the background, switches to the module layer and refreshes the view,
            ' all before the roof is redrawn.
            Me.RoofElemente1.HintergrundBild_Load()
            Me.RoofElemente1.Dachmodus = enumDachModus.ModulEbene
            Me.RoofElemente1.aktualisiereAnsicht()
        End If
        Me.RoofElemente1.drawRoof()

    End Sub

    ''' <summary>
    ''' Aktiviert die Modulebene als Ansicht
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub AktiviereAnsichtModulEbene(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.RoofElemente1.Dachmodus = enumDachModus.ModulEbene
    End Sub
    ''' <summary>
    ''' Aktiviert die Gestellsystemebene als Ansicht
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub AktiviereAnsichtGestellsystemEbene(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.RoofElemente1.Dachmodus = enumDachModus.GestellsystemEbene
    End Sub
    ''' <summary>
    ''' Aktiviert die Seitenansicht.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub AktiviereAnsichtSeitenAnsicht(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.RoofElemente1.Dachmodus = enumDachModus.SeitenAnsicht
    End Sub
    ''' <summary>
    ''' Aktiviert die Strangverschaltung als Ansicht.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub AktiviereAnsichtStrangverschaltung(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.RoofElemente1.Dachmodus = enumDachModus.Strangverschaltung
    End Sub

    ''' <summary>
    ''' Aktiviert die Vekabelung als Ansicht.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub AktiviereAnsichtVekabelung(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.RoofElemente1.Dachmodus = enumDachModus.StrangverschaltungVekabelungsEbene
    End Sub

    ''' <summary>
    ''' Setzt den Status auf Gültig, obwohl die Berechnung noch nicht stimmt.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub setzeStatikGueltig()
        ' This works by setting StatikVorhanden to False.
        Me.RoofElemente1.StatikVorhanden = False
    End Sub

    Public Function istStatikUnguelitg() As Boolean
        Return Me.RoofElemente1.istStatikUngueltig
    End Function

    ''' <summary>
    ''' Selektiert alle PV-Module
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub selectiereAllePVModule()
        Me.RoofElemente1.selectiereAllePVModules()
    End Sub

    ''' <summary>
    ''' prüft ob es eine veränderung zu der letzten Statik gegeben hat und ob die statik neu berechnet werden muss.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function mussStatikNeuBerechnetWerden() As Boolean
        ' Returns True only when at least one PV module exists and either the roof changed or the
        ' statics are invalid. No roofInc, no list or an empty list gives False.
        If Not Me.RoofElemente1 Is Nothing Then
            If Not Me.RoofElemente1.ListePVModule Is Nothing Then
                If Me.RoofElemente1.ListePVModule.Count >= 1 Then
                    If Me.istDachVeraendert Then
                        Return True
                    ElseIf Me.RoofElemente1.istStatikUngueltig Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Kopiert die Selektion (Level-Dependend) in die globalen Variablen.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub kopiereSelection()
        Me.RoofElemente1.kopieren()
    End Sub

    ''' <summary>
    ''' Fügt die Selektion (Level-Dependend) aus den globalen Variablen ein.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub fuegeSelectionEin()
        Me.RoofElemente1.einfuegen()
    End Sub

    ''' <summary>
    ''' Schneidet die Slektion aus aktuellen Level aus. 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub schneideSelectionAus()
        Me.RoofElemente1.Ausschneiden()
    End Sub

#Region "ContextMenu"


    Public Sub EditStoereobjekt(ByRef p_obj As Controls.Dachobjekt)
        ' Both events are raised with the same object, the new dialog first.
        RaiseEvent StoerobjektEigenschaftEditierenNeuerDialog(p_obj)

        RaiseEvent StoerobjektEigenschaftEditieren(p_obj)
    End Sub

    ''' <summary>
    ''' Speziell zur Skalierung des Katasterbildes, da dieses sonst die aktuellen Propertieseinstellung zerstört.
    ''' DENKE AN DICH: Skalierung NIEMALS zwischen speichern, da die Roofelemente nach dem Laden sich zusätzlich skaliert werden.
    ''' </summary>
    ''' <param name="factor"></param>
    ''' <remarks></remarks>
    Public Sub RoofScale(ByVal factor As Single)
        Me.RoofElemente1.setRoofScale(factor)
        Me.DrawCoordinate(True)
    End Sub


    Public Sub HotKeyHandlung(ByVal HotKeyID As String)
        Me.RoofElemente1.HotKeyHandlung(HotKeyID)
    End Sub


#End Region

    Public Sub UpdateFactor(ByVal newSize As System.Drawing.Size, _
                            ByVal roofpointSize As Integer)
        Try
            ' Centimetres per pixel, taking the larger axis ratio so the whole area fits. Example:
            ' 1000 cm over 510 px with roofpointSize 10 gives 2, and 400 cm over 210 px gives 2,
            ' so the factor is 2. A zero divisor yields infinity through Double division instead
            ' of raising.
            Me.m_ScaleFactor = CSng(Math.Max((Me.m_SizeInCM.Width) / (newSize.Width - roofpointSize), _
                                 ((Me.m_SizeInCM.Height)) / (newSize.Height - roofpointSize)))

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Das Verhältnis Zentimeter zu Pixel wird justiert. Die Werte m_SizeF und m_SizeInCM werden benötigt
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateFactor(Optional ByVal p_UpdateRoof As Boolean = False)
        Try
            ' The old factor is kept so the roof is only rescaled and redrawn when the factor
            ' really changes.
            Dim mem_ScaleFactor = m_ScaleFactor
            'Vergessen Sie nicht, dass das Lineal auch ein ausschalter hat!
            If Me.m_SizeRealInCM.Height > 0 AndAlso Me.m_SizeRealInCM.Width > 0 Then
                ' The real size wins only when both of its dimensions are positive; otherwise the
                ' image size in cm is used.
                m_ScaleFactor = Math.Max((Me.m_SizeRealInCM.Width) / (Me.RoofFrame.Size.Width - Me.RoofElemente1.RoofpointSize_px), _
                                 ((Me.m_SizeRealInCM.Height)) / (Me.RoofFrame.Size.Height - Me.RoofElemente1.RoofpointSize_px))
            Else
                m_ScaleFactor = Math.Max((Me.m_SizeInCM.Width) / (Me.RoofFrame.Size.Width - Me.RoofElemente1.RoofpointSize_px), _
                                 ((Me.m_SizeInCM.Height)) / (Me.RoofFrame.Size.Height - Me.RoofElemente1.RoofpointSize_px))
            End If

            If Me.ResizeStart Then
            ElseIf p_UpdateRoof Then
            ElseIf Me.RoofElemente1.roofNeuEingelesen Then
            End If

            ' Rescaling with 1 reapplies the new factor to the roof elements without an extra
            ' zoom. The ruler coordinates are then redrawn to match.
            If mem_ScaleFactor <> Me.m_ScaleFactor Then
                Me.RoofElemente1.setRoofScale(1)
                Me.DrawCoordinate(True)
            End If
        Catch ex As Exception
        End Try
    End Sub


#Region "UpdateFactor Hilfsfunktion"
    ''' <summary>
    ''' Bestimmt die Grund-ganzzahl einer Gesamt-summe
    ''' Beispiel: Die Gesamte-Fläche ist 15x20, dann sind die Faktoren Multiplikativ aufgehende Divisoren 1,3,5,15
    ''' entscheidet sich der User dann 1 zu seinem Basisfaktor zu machen ist dann:
    ''' - minSize = 1,3,5,15-m-Schritte
    ''' 
    ''' </summary>
    ''' <param name="sum"></param>
    ''' <param name="minSize"></param>
    ''' <returns>Ein Divisor der Summe</returns>
    ''' <remarks></remarks>
    Private Function GetBasicSize(ByVal sum As Integer, ByVal minSize As Integer) As Integer
        ' Counts minSize up to the first divisor of sum, and gives sum itself once minSize reaches
        ' or exceeds it. Example: sum 20, minSize 3 returns 4. minSize 0 throws
        ' DivideByZeroException.
        Do
            'Bestimmt finden wir der MinSize ganzzahlig die Summe:
            If minSize >= sum OrElse sum Mod minSize = 0 Then
                Exit Do
            Else
                minSize += 1
            End If
        Loop
        'Nun suchen wir die ganzzahl die McD ist:
        Return Math.Min(minSize, sum)
    End Function

#End Region

#End Region
End Class
