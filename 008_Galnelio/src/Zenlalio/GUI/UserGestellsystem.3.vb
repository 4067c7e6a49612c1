' Builds a Zenlalio rack model from this control's selections and the current roof, and exposes
' the selected rail types. erstelleGestellsystemVonGUI takes project and module from the parent
' form, or from the global project and current roof when there is no parent. It then branches on
' whether the roof is flat and on the selected rack type to choose the variant, tilt angle and
' expansion-joint settings. When its flag is False, the values read from controls keep their
' defaults and only roof data and the selected rack type shape the result. Each matched type ends
' in create_Gestellsystem, which passes everything to the rack's erzeugeIGestellsystem.
Imports Galnelio
Imports PVscout

Namespace Zenlalio.GUI
Partial Public Class UserGestellsystem
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

#Region "Globale Funktionen und Variablen"


    ''' <summary>
    ''' Form that supplies project, module and the stored raise height; it may be Nothing, and the
    ''' builder then falls back to the global project and the current roof.
    ''' </summary>
    Public Property Parent() As FrmGestellsystem Implements IUserGestellsystemTyp.Parent
        Get
            Return m_Parent
        End Get
        Set(ByVal value As FrmGestellsystem)
            m_Parent = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the control itself, so callers of the interface host this same instance.
    ''' </summary>
    Public ReadOnly Property MainControl() As Galnelio.UserControl Implements IUserGestellsystemTyp.MainControl
        Get
            Return Me
        End Get
    End Property

    Public Function erstelleGestellsystemVonGUI(ByVal p_DatenVonOberflaecheUbernehmen As Boolean) As PVscout.Dachzeichnung.BaseGestellsystem Implements Galnelio.IUserGestellsystemTyp.erstelleGestellsystemVonGUI
        Dim g As New PVscout.BaseGestellsystem.Zenlalio
        ' DirectCast throws if the current roof is not a DatenDachzeichnung; despite its name,
        ' this variable holds the roof, whose loads, pitch, covering and material are read below.
        Dim altGestellsystem As PVscout.Dachzeichnung.DatenDachzeichnung = DirectCast(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung)
        ' The rack holds the roof's construction (the two-layer field sets its hooks on the rafters by it).
        g.Dachkonstruktion = altGestellsystem.DachKonstruktion
        ' The standard raise height is the fallback; it is replaced below only when GUI data is
        ' taken and a parent form exists.
        Dim AufstaenderungHoehe As Integer = ModPVscout.getStandardAufstaenderungHoehe()
        ' Shading angle 10 and wind value 2 are kept on flat roofs when no GUI data is taken or
        ' the shading entry cannot be parsed; the other branches pass 0 instead.
        Dim VerschatWinkel As Double = 10
        Dim EinlagigWindRichtung As Double = 2
        Dim kennwerteAufstaenderung As Zenlalio.Artikel.Haken = Nothing
        Dim SchienenArtSo As Zenlalio.Typ.Schienentyp = Nothing
        Dim SchienenArtWo As Zenlalio.Typ.Schienentyp = Nothing
        Dim KlemmSys As Zenlalio.Typ.Klemmsystem = Nothing
        Dim SchneeLastzone As Galnelio.Standort.Typ.Schneelastzone = Nothing
        Dim WindLastzone As Galnelio.Standort.Typ.Windlastzone = Nothing
        Dim GelaendeKat As Galnelio.Standort.Typ.Gelaendekategorie = Nothing
        Dim GelVerfeinerung As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung = Nothing
        ' Both start False; verstaerkt is set only in the flat-roof branch, so the other branches
        ' pass False.
        Dim akkuAn As Boolean
        Dim verstaerkt As Boolean
        Dim IdGestellsystem As Object
        Dim winkelText As String
        Dim abstandText As String

        ' CInt rounds halves to even, so a stored height of 250.5 becomes 250.
        If p_DatenVonOberflaecheUbernehmen AndAlso Me.Parent IsNot Nothing Then
            AufstaenderungHoehe = CInt(Me.Parent.Gestellsystem.AufstaenderungHoehe)
        End If

        Dim Projekt As Projekt = Nothing
        Dim PVModul As Galnelio.Artikel.PVModul
        ' With a parent, project and module come from the form; otherwise TryCast gives Nothing
        ' when the roof's module is not a Galnelio PVModul.
        If Me.Parent IsNot Nothing Then
            Projekt = Me.Parent.Projekt
            PVModul = Me.Parent.PVModul
        Else
            Projekt = ModPVscout.g_projekt
            PVModul = TryCast(ModPVscout.getAktuellesDach().PVModul, Galnelio.Artikel.PVModul)
        End If

        ' Item1 is the ground snow load and Item2 the wind load, in the order the method name
        ' gives.
        Dim daten As Tuple(Of Decimal, Decimal) = Galnelio.Konverter.getSchneeLastAmBodenUndWindlast_kN_pro_m2(Projekt, altGestellsystem)
        Dim Windlast As Decimal = daten.Item2
        Dim Schneelast As Decimal = daten.Item1
        Dim Gebaeudehoehe As Decimal = CDec(altGestellsystem.Gebaeudehoehe)
        Dim Materialart As Galnelio.Typ.Materialart = Nothing
        Dim Ueberstand As Double = 0
        ' Default spacing of 6000 stays on flat roofs; on other roofs a parseable spacing entry
        ' replaces it.
        Dim Staenderdisatnz As Double = 6000
        Dim Dehnungsfuge As New Galnelio.Dachzeichnung.Data.Dehnungsfuge()
        Dim Dacheindeckung As Galnelio.Typ.Dacheindeckung = Nothing
        ' Flat roofs get raised variants with a tilt angle; every other roof type gets
        ' rail-mounted variants with hooks and profiles.
        Dim aktuelleDachart As Galnelio.Typ.Dachart = DirectCast(altGestellsystem.Dachart, Galnelio.Typ.Dachart)

#Region "Berechnungen"

        'Hier wird das Gestellsystemmodell erstellt und alle Daten aus der GUI gesetzt
        If aktuelleDachart = Galnelio.Typ.Dachart.FLACHDACH Then

            If p_DatenVonOberflaecheUbernehmen Then
                ' Only a String containing the lookup marker is accepted; the marker is stripped
                ' and the rest parsed, and anything non-numeric leaves the angle at 10.
                IdGestellsystem = Me.ComboBoxZenlalioEinlagigVerschattungswinkel.SelectedItem

                If TypeOf IdGestellsystem Is String AndAlso DirectCast(IdGestellsystem, String).Contains(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(15160)) Then
                    winkelText = DirectCast(IdGestellsystem, String)
                    winkelText = winkelText.Replace(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(15160), "")
                    If IsNumeric(winkelText) Then
                        VerschatWinkel = CDbl(winkelText)
                    End If
                End If

                ' Hard cast: this throws if the text box is not a TextBoxDescValueUnitLanguage.
                EinlagigWindRichtung = DirectCast(Me.TextBoxEinlagigWind, Galnelio.Controls.TextBoxDescValueUnitLanguage).getValueAsDouble(0)

                ' Only index 1 counts as reinforced; index 0, no selection (-1) or a missing combo
                ' all give False.
                If Me.ComboBoxVerstaerkt IsNot Nothing AndAlso Me.ComboBoxVerstaerkt.SelectedIndex = 1 Then
                    verstaerkt = True
                Else
                    verstaerkt = False
                End If

                ' The zones are always read from the global g_projekt, even when Projekt above
                ' came from the parent form.
                SchneeLastzone = DirectCast(ModPVscout.g_projekt.Schneelastzone, Galnelio.Standort.Typ.Schneelastzone)
                WindLastzone = DirectCast(ModPVscout.g_projekt.Windlastzone, Galnelio.Standort.Typ.Windlastzone)
                GelaendeKat = DirectCast(ModPVscout.g_projekt.Gelaendekategorie, Galnelio.Standort.Typ.Gelaendekategorie)

                ' Index 0 is treated as no refinement, so GelVerfeinerung stays Nothing for it.
                If Me.ComboBoxGelaendekategorieVerfeinerung.SelectedIndex > 0 Then
                    GelVerfeinerung = DirectCast(Me.ComboBoxGelaendekategorieVerfeinerung.SelectedItem, Galnelio.Standort.Typ.GelaendekategorieVerfeinerung)
                End If

                If Me.comboKlemmsystem.SelectedIndex <> -1 Then
                    KlemmSys = DirectCast(Me.comboKlemmsystem.SelectedItem, Zenlalio.Typ.Klemmsystem)
                End If
            End If

            ' Five flat-roof types are matched. Each passes angle 10 except SUED18, which passes
            ' 18. Each passes Nothing for hook and rail types. If none matches, no build call
            ' happens and g is returned as constructed.
            If DirectCast(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_TRICDUO_SUED10 Then
                ' The duo variants share one joint: first flag False, second True, with value
                ' pairs 0/100 and 0/18000.
                Dehnungsfuge = New Galnelio.Dachzeichnung.Data.Dehnungsfuge(False, True, 0D, 100D, 0D, 18000D)
                create_Gestellsystem(g, Zenlalio.Typ.Gestellsystem.ZENLALIO_TRICFDUO_AUFSTAENDERUNG, PVModul, Windlast, Schneelast, GelaendeKat, WindLastzone, SchneeLastzone, GelVerfeinerung, Gebaeudehoehe, altGestellsystem.Dachneigung, False, Nothing, Nothing, Nothing, KlemmSys, AufstaenderungHoehe, 10, VerschatWinkel, EinlagigWindRichtung, verstaerkt, Nothing, 0, Staenderdisatnz, Dacheindeckung, Dehnungsfuge)

            ElseIf DirectCast(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_TRICDUO_SUED18 Then
                Dehnungsfuge = New Galnelio.Dachzeichnung.Data.Dehnungsfuge(False, True, 0D, 100D, 0D, 18000D)
                create_Gestellsystem(g, Zenlalio.Typ.Gestellsystem.ZENLALIO_TRICFDUO_AUFSTAENDERUNG, PVModul, Windlast, Schneelast, GelaendeKat, WindLastzone, SchneeLastzone, GelVerfeinerung, Gebaeudehoehe, altGestellsystem.Dachneigung, False, Nothing, Nothing, Nothing, KlemmSys, AufstaenderungHoehe, 18, VerschatWinkel, EinlagigWindRichtung, verstaerkt, Nothing, 0, Staenderdisatnz, Dacheindeckung, Dehnungsfuge)

            ElseIf DirectCast(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_TRICDUO_OSTWEST Then
                Dehnungsfuge = New Galnelio.Dachzeichnung.Data.Dehnungsfuge(False, True, 0D, 100D, 0D, 18000D)
                create_Gestellsystem(g, Zenlalio.Typ.Gestellsystem.ZENLALIO_TRICFDUO_AUFSTAENDERUNG_OSTWEST, PVModul, Windlast, Schneelast, GelaendeKat, WindLastzone, SchneeLastzone, GelVerfeinerung, Gebaeudehoehe, altGestellsystem.Dachneigung, False, Nothing, Nothing, Nothing, KlemmSys, AufstaenderungHoehe, 10, VerschatWinkel, EinlagigWindRichtung, verstaerkt, Nothing, 0, Staenderdisatnz, Dacheindeckung, Dehnungsfuge)

            ElseIf DirectCast(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_TRICFBOX_SUED Then
                ' The box variants set both flags, with 100 and 18000 in each pair.
                Dehnungsfuge = New Galnelio.Dachzeichnung.Data.Dehnungsfuge(True, True, 100D, 100D, 18000D, 18000D)
                create_Gestellsystem(g, Zenlalio.Typ.Gestellsystem.ZENLALIO_TRICFBOX_AUFSTAENDERUNG, PVModul, Windlast, Schneelast, GelaendeKat, WindLastzone, SchneeLastzone, GelVerfeinerung, Gebaeudehoehe, altGestellsystem.Dachneigung, False, Nothing, Nothing, Nothing, KlemmSys, AufstaenderungHoehe, 10, VerschatWinkel, EinlagigWindRichtung, verstaerkt, Nothing, 0, Staenderdisatnz, Dacheindeckung, Dehnungsfuge)

            ElseIf DirectCast(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_TRICFBOX_OSTWEST Then
                Dehnungsfuge = New Galnelio.Dachzeichnung.Data.Dehnungsfuge(True, True, 100D, 100D, 18000D, 18000D)
                create_Gestellsystem(g, Zenlalio.Typ.Gestellsystem.ZENLALIO_TRICFBOX_AUFSTAENDERUNG_OSTWEST, PVModul, Windlast, Schneelast, GelaendeKat, WindLastzone, SchneeLastzone, GelVerfeinerung, Gebaeudehoehe, altGestellsystem.Dachneigung, False, Nothing, Nothing, Nothing, KlemmSys, AufstaenderungHoehe, 10, VerschatWinkel, EinlagigWindRichtung, verstaerkt, Nothing, 0, Staenderdisatnz, Dacheindeckung, Dehnungsfuge)
            End If

        Else

            If p_DatenVonOberflaecheUbernehmen Then
                ' The type test keeps the cast from failing; a selected item that is not a Haken
                ' leaves kennwerteAufstaenderung as Nothing.
                If Me.comboDachhaken.SelectedIndex <> -1 AndAlso TypeOf Me.comboDachhaken.SelectedItem Is Zenlalio.Artikel.Haken Then
                    kennwerteAufstaenderung = DirectCast(Me.comboDachhaken.SelectedItem, Zenlalio.Artikel.Haken)
                End If

                If Me.comboTraegerProfilArt.SelectedIndex <> -1 Then
                    ' Unlike the hook combo, this cast is unguarded and throws if the selected
                    ' item is not a Schienentyp.
                    SchienenArtSo = DirectCast(Me.comboTraegerProfilArt.SelectedItem, Zenlalio.Typ.Schienentyp)
                End If

                ' A hidden lower-profile combo passes no lower rail type, even when it still has a
                ' selection.
                If Me.comboGrundProfilArt.Visible AndAlso Me.comboGrundProfilArt.SelectedIndex <> -1 Then
                    SchienenArtWo = DirectCast(Me.comboGrundProfilArt.SelectedItem, Zenlalio.Typ.Schienentyp)
                End If

                If Me.comboKlemmsystem.SelectedIndex <> -1 Then
                    KlemmSys = DirectCast(Me.comboKlemmsystem.SelectedItem, Zenlalio.Typ.Klemmsystem)
                End If

                If Me.ComboBoxStaenderabstand.SelectedIndex <> -1 Then
                    ' DirectCast throws if the entry is not a String. After the marker is
                    ' stripped, the number is multiplied by 1000, so "2" gives 2000. A non-numeric
                    ' remainder keeps 6000.
                    abstandText = DirectCast(Me.ComboBoxStaenderabstand.SelectedItem, String)
                    abstandText = abstandText.Replace(r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(3878), "")
                    If IsNumeric(abstandText) Then
                        Staenderdisatnz = CDbl(abstandText) * 1000
                    End If
                End If

                ' The roof covering is taken only with GUI data; otherwise Nothing is passed.
                Dacheindeckung = DirectCast(altGestellsystem.Dacheindeckung, Galnelio.Typ.Dacheindeckung)
            End If

            ' The rail-mounted branches pass 0 for raise height, angle, shading angle and wind
            ' direction.
            If DirectCast(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_EINLAGIG Then
                ' Single-layer and two-layer joints differ only in the second flag.
                Dehnungsfuge = New Galnelio.Dachzeichnung.Data.Dehnungsfuge(True, False, 50D, 50D, 12000D, 12000D)
                create_Gestellsystem(g, Zenlalio.Typ.Gestellsystem.ZENLALIO_EINLAGIG, PVModul, Windlast, Schneelast, GelaendeKat, WindLastzone, SchneeLastzone, GelVerfeinerung, Gebaeudehoehe, altGestellsystem.Dachneigung, akkuAn, kennwerteAufstaenderung, SchienenArtSo, SchienenArtWo, KlemmSys, 0, 0, 0, 0, verstaerkt, Nothing, 0, Staenderdisatnz, Dacheindeckung, Dehnungsfuge)

            ElseIf DirectCast(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_ZWEILAGIG Then
                Dehnungsfuge = New Galnelio.Dachzeichnung.Data.Dehnungsfuge(True, True, 50D, 50D, 12000D, 12000D)
                create_Gestellsystem(g, Zenlalio.Typ.Gestellsystem.ZENLALIO_ZWEILAGIG, PVModul, Windlast, Schneelast, GelaendeKat, WindLastzone, SchneeLastzone, GelVerfeinerung, Gebaeudehoehe, altGestellsystem.Dachneigung, akkuAn, kennwerteAufstaenderung, SchienenArtSo, SchienenArtWo, KlemmSys, 0, 0, 0, 0, verstaerkt, Nothing, 0, Staenderdisatnz, Dacheindeckung, Dehnungsfuge)

            ElseIf DirectCast(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_TRFIX_EINLAGIG_TRAPEZ OrElse
                DirectCast(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_TRFIX_EINLAGIG_TRAPEZ_LANG Then
                ' Both trapezoid types map to the same variant. Material and overhang come from
                ' the roof whatever the flag says. The joint zeroes its second value of each pair
                ' and uses 6500 in place of 12000.
                Materialart = DirectCast(altGestellsystem.Materialart, Galnelio.Typ.Materialart)
                Ueberstand = CDbl(altGestellsystem.Ueberstand)
                Dehnungsfuge = New Galnelio.Dachzeichnung.Data.Dehnungsfuge(True, False, 50D, 0D, 6500D, 0D)
                create_Gestellsystem(g, Zenlalio.Typ.Gestellsystem.ZENLALIO_EINLAGIG_TRAPEZ, PVModul, Windlast, Schneelast, GelaendeKat, WindLastzone, SchneeLastzone, GelVerfeinerung, Gebaeudehoehe, altGestellsystem.Dachneigung, akkuAn, kennwerteAufstaenderung, SchienenArtSo, SchienenArtWo, KlemmSys, 0, 0, 0, 0, verstaerkt, Materialart, Ueberstand, Staenderdisatnz, Dacheindeckung, Dehnungsfuge)

            Else
                ' Any other selected type falls back to the single-layer settings, so a non-flat
                ' roof always gets a build call.
                Dehnungsfuge = New Galnelio.Dachzeichnung.Data.Dehnungsfuge(True, False, 50D, 50D, 12000D, 12000D)
                create_Gestellsystem(g, Zenlalio.Typ.Gestellsystem.ZENLALIO_EINLAGIG, PVModul, Windlast, Schneelast, GelaendeKat, WindLastzone, SchneeLastzone, GelVerfeinerung, Gebaeudehoehe, altGestellsystem.Dachneigung, akkuAn, kennwerteAufstaenderung, SchienenArtSo, SchienenArtWo, KlemmSys, 0, 0, 0, 0, verstaerkt, Nothing, 0, Staenderdisatnz, Dacheindeckung, Dehnungsfuge)
            End If

        End If

#End Region

        ' Also reached when no flat-roof type matched, so callers may receive a rack on which
        ' erzeugeIGestellsystem never ran.
        Return g

    End Function

#End Region
    ''' <summary>
    ''' Legt in p_Gestellsystem das Gestell mit den Werten der Oberflaeche an (erzeugeIGestellsystem in dessen Reihenfolge):
    ''' die Dachneigung ist die Neigung, die Dachkonstruktion die des Dachs, die das Gestell haelt; die Gebaeudehoehe nimmt die Variante nicht auf.
    ''' </summary>
    Private Sub create_Gestellsystem(ByVal p_Gestellsystem As PVscout.BaseGestellsystem.Zenlalio, ByVal p_Art As Galnelio.Typ.Gestellsystem, ByVal p_PVModul As Galnelio.Artikel.PVModul, ByVal p_Windlast As Decimal, ByVal p_Schneelast As Decimal, ByVal p_GelaendeKat As Galnelio.Standort.Typ.Gelaendekategorie, ByVal p_WindLastzone As Galnelio.Standort.Typ.Windlastzone, ByVal p_SchneeLastzone As Galnelio.Standort.Typ.Schneelastzone, ByVal p_GelVerfeinerung As Galnelio.Standort.Typ.GelaendekategorieVerfeinerung, ByVal p_Gebaeudehoehe As Decimal, ByVal p_Dachneigung As Decimal, ByVal p_akkuAn As Boolean, ByVal p_Haken As Zenlalio.Artikel.Haken, ByVal p_SchienenArtSo As Zenlalio.Typ.Schienentyp, ByVal p_SchienenArtWo As Zenlalio.Typ.Schienentyp, ByVal p_KlemmSys As Zenlalio.Typ.Klemmsystem, ByVal p_AufstaenderungHoehe As Integer, ByVal p_Winkel As Integer, ByVal p_VerschatWinkel As Double, ByVal p_EinlagigWindRichtung As Double, ByVal p_verstaerkt As Boolean, ByVal p_Materialart As Galnelio.Typ.Materialart, ByVal p_Ueberstand As Double, ByVal p_Staenderdistanz As Double, ByVal p_Dacheindeckung As Galnelio.Typ.Dacheindeckung, ByVal p_Dehnungsfuge As Galnelio.Dachzeichnung.Data.Dehnungsfuge)
        ' Dachkonstruktion is read from the rack itself, so it must already be assigned before
        ' this call. erstelleGestellsystemVonGUI sets it right after creating g. The argument
        ' order must match erzeugeIGestellsystem's parameter list.
        p_Gestellsystem.erzeugeIGestellsystem(p_Art, p_PVModul, p_Windlast, p_Schneelast, p_GelaendeKat, p_WindLastzone, p_SchneeLastzone, p_GelVerfeinerung, p_Dachneigung, p_Gestellsystem.Dachkonstruktion, p_akkuAn, p_Haken, p_SchienenArtSo, p_SchienenArtWo, p_KlemmSys, p_AufstaenderungHoehe, p_Winkel, p_VerschatWinkel, p_EinlagigWindRichtung, p_verstaerkt, p_Materialart, p_Ueberstand, p_Staenderdistanz, p_Dacheindeckung, p_Dehnungsfuge)
    End Sub


    ''' <summary>
    ''' Returns Nothing when the combo is missing or nothing is selected; a selected item that is
    ''' not a Schienentyp makes the cast throw.
    ''' </summary>
    Public ReadOnly Property TraegerProfilArtMt() As Zenlalio.Typ.Schienentyp
        Get

            If Me.comboTraegerProfilArt IsNot Nothing AndAlso
                Me.comboTraegerProfilArt.SelectedItem IsNot Nothing Then
                Return DirectCast(Me.comboTraegerProfilArt.SelectedItem, Zenlalio.Typ.Schienentyp)
            End If
            Return Nothing


        End Get

    End Property

    ''' <summary>
    ''' Unlike the builder, this ignores the combo's visibility, so a hidden combo's selection is
    ''' still returned.
    ''' </summary>
    Public ReadOnly Property TraegerProfilArtGt() As Zenlalio.Typ.Schienentyp
        Get


            If Me.comboGrundProfilArt IsNot Nothing AndAlso
                Me.comboGrundProfilArt.SelectedItem IsNot Nothing Then
                Return DirectCast(Me.comboGrundProfilArt.SelectedItem, Zenlalio.Typ.Schienentyp)
            End If
            Return Nothing


        End Get

    End Property

    ''' <summary>
    ''' A new list of eight lookup strings is built on every read, so a caller can change the list
    ''' without affecting later reads.
    ''' </summary>
    Private ReadOnly Property VerschattungswinkelTRICFbox() As List(Of String)
        Get
            Return New List(Of String)({r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(490766), r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(490774), r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(332094), r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(490782), r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(490792), r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(490802), r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(490812), r3a7Jn5eyWbdTV7cy4.EF1Gv3qoSdtl92ZOCB.U8IPZoo1I(490822)})
        End Get
    End Property


End Class
End Namespace
