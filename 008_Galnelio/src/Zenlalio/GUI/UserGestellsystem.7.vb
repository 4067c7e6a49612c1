' Part of the mounting-system user control that fills the terrain-category refinement box and
' reacts to combo-box selections on the form. A shading-angle choice writes a row spacing into
' txtReihenabstand, either from fixed values per system type or from ReihenabstandeTRICFbox. A
' support-rail choice updates the roof hooks for the current roof's PV module, applies the rail
' and shows its picture. A base-rail or roof-hook choice only swaps the matching picture, and the
' picture box is hidden when no picture matches.
Option Explicit On
Option Strict On

Imports Zenlalio.Artikel
Imports Galnelio
Imports Galnelio.Typ

Namespace Zenlalio.GUI
    Partial Public Class UserGestellsystem
        Inherits Galnelio.UserControl
        Implements IUserGestellsystemTyp

        ''' <summary>
        ''' Reads the project's terrain category and country, puts at most one mixed-profile entry
        ''' into the refinement combo and selects it; the result is False whenever no entry was
        ''' added, otherwise isOK.
        ''' </summary>
        Private Function setGKVerfeinerung() As Boolean
            'standort-verfeinerung
            Dim anzahl As Integer
            Dim gk As String
            Dim isOK As Boolean
            Dim land As String
            Dim gk_profil As String
            Dim gk_nachbar As String

            isOK = True
            setVerfeinerungVisible(True)
            ' Clearing first keeps repeated calls from stacking entries, so anzahl below is only
            ' ever 0 or 1.
            ComboBoxGelaendekategorieVerfeinerung.Items.Clear()
            gk_profil = String.Empty
            gk = String.Empty
            gk_nachbar = String.Empty

            ' The category is matched as text: CStr(1) is "1", so a category value of 2 takes the
            ' second case, while 4 or a non-numeric value goes to Case Else.
            gk = CStr(g_projekt.getGelaendekategorie.getValue)
            land = CStr(g_projekt.Adresse.getLand)

            ' Categories are matched only in this branch; the Else branch adds no entry, so for it
            ' the count check below returns False.
            If land = "" Then
                Select Case gk
                    Case CStr(1)
                        labelVerfeinerung.Text = ""
                        gk_profil = CStr(Galnelio.Wind.getProfilBeschreibung(Galnelio.Standort.Typ.GelaendekategorieVerfeinerung.GELAENDEKATEGORIE_MISCHPROFIL_DE_PROFIL_1))
                        ComboBoxGelaendekategorieVerfeinerung.Items.Add(Galnelio.Standort.Typ.GelaendekategorieVerfeinerung.getMischprofilDE1)
                        ComboBoxGelaendekategorieVerfeinerung.SelectedItem = Galnelio.Standort.Typ.GelaendekategorieVerfeinerung.GELAENDEKATEGORIE_MISCHPROFIL_DE_1
                    Case CStr(2)
                        labelVerfeinerung.Text = ""
                        gk_profil = CStr(Galnelio.Wind.getProfilBeschreibung(Galnelio.Standort.Typ.GelaendekategorieVerfeinerung.GELAENDEKATEGORIE_MISCHPROFIL_DE_PROFIL_2))
                        ComboBoxGelaendekategorieVerfeinerung.Items.Add(Galnelio.Standort.Typ.GelaendekategorieVerfeinerung.getMischprofilDE2)
                        ComboBoxGelaendekategorieVerfeinerung.SelectedItem = Galnelio.Standort.Typ.GelaendekategorieVerfeinerung.GELAENDEKATEGORIE_MISCHPROFIL_DE_2
                    Case CStr(3)
                        labelVerfeinerung.Text = ""
                        gk_profil = String.Empty
                        ComboBoxGelaendekategorieVerfeinerung.Items.Add(Galnelio.Standort.Typ.GelaendekategorieVerfeinerung.getMischprofilDE3)
                        ComboBoxGelaendekategorieVerfeinerung.SelectedItem = Galnelio.Standort.Typ.GelaendekategorieVerfeinerung.GELAENDEKATEGORIE_MISCHPROFIL_DE_3
                    Case Else
                        setVerfeinerungVisible(False)
                        isOK = False
                End Select
            Else
                setVerfeinerungVisible(False)
                isOK = False
            End If

            ' For example, category 5 leaves the combo empty, so the method returns False here.
            anzahl = ComboBoxGelaendekategorieVerfeinerung.Items.Count
            If anzahl <= 0 Then
                Return False
            End If

            ' Reached only for categories 1 to 3, and gk_nachbar names the adjacent category: "1"
            ' gives "2", "2" gives "3" and "3" gives "2", while a site flagged as island gets the
            ' translated text instead.
            If Not IsNumeric(gk) OrElse g_projekt.getStandort.isInsel Then
                gk_nachbar = CStr(uebersetze(""))
            ElseIf CDbl(gk) < 3 Then
                gk_nachbar = CStr(CDbl(gk) + 1)
            Else
                gk_nachbar = CStr(CDbl(gk) - 1)
            End If

            Return isOK

        End Function

        Private Sub setVerfeinerungVisible(ByVal p_Visible As Boolean)
            ComboBoxGelaendekategorieVerfeinerung.Visible = False
            labelVerfeinerung.Visible = False
        End Sub

        'comboVerschattungswinkel
        Private Sub comboVerschattungswinkel_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim winkel As String

            ' Clearing first means any angle or system type with no matching case below leaves the
            ' box empty instead of showing the previous spacing.
            txtReihenabstand.Text = ""

            ' Items that are not strings are ignored, so the spacing box stays empty for them.
            If TypeOf comboVerschattungswinkel.SelectedItem Is String Then
                winkel = CStr(comboVerschattungswinkel.SelectedItem)

                ' The three TricDuo types use fixed spacings per angle; for example, South 10 with
                ' "31°" writes 1.49 formatted with "0.00", which uses the current culture's
                ' decimal separator (such as "1,49").
                If CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_TRICDUO_SUED10 Then
                    If winkel.Equals("31°") Then
                        txtReihenabstand.Text = 1.49.ToString("0.00")
                    End If
                    If winkel.Equals("36°") Then
                        txtReihenabstand.Text = 1.74.ToString("0.00")
                    End If

                ElseIf CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_TRICDUO_SUED18 Then
                    If winkel.Equals("31°") Then
                        txtReihenabstand.Text = 1.84.ToString("0.00")
                    End If
                    If winkel.Equals("") Then
                        txtReihenabstand.Text = 2.09.ToString("0.00")
                    End If

                ElseIf CType(Me.comboGestellsystemTyp.SelectedItem, PVscout.Gestellsystem.Gestellsystemtyp) = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_TRICDUO_OSTWEST Then
                    If winkel.Equals("") Then
                        txtReihenabstand.Text = 2.36.ToString("0.00")
                    End If
                    If winkel.Equals("") Then
                        txtReihenabstand.Text = 2.17.ToString("0.00")
                    End If

                Else
                    ' Every other system type gets its spacing from ReihenabstandeTRICFbox for the
                    ' selected angle text, rounded to two decimals for display.
                    txtReihenabstand.Text = ReihenabstandeTRICFbox(winkel).ToString("0.00")
                End If
            End If

        End Sub

        ''' <summary>
        ''' The hooks are set for the current roof's PV module before the rail is applied and its
        ''' picture is updated, so all three use the same selected rail type.
        ''' </summary>
        Private Sub comboTraegerProfilArt_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim traegerSchiene As Zenlalio.Typ.Schienentyp

            traegerSchiene = CType(Me.comboTraegerProfilArt.SelectedItem, Zenlalio.Typ.Schienentyp)
            Me.setDachhaken(CType(ModPVscout.getAktuellesDach().PVModul, Galnelio.Artikel.PVModul), traegerSchiene)
            Me.SchieneUebernehmen(traegerSchiene)
            Me.setzeBildSchienenTyp(traegerSchiene, BildSchieneProfilTraeger)

        End Sub

        ''' <summary>
        ''' The base rail only changes its picture; unlike the support rail, it does not touch hooks
        ''' or the applied rail.
        ''' </summary>
        Private Sub comboGrundProfilArt_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim grundSchiene As Zenlalio.Typ.Schienentyp = CType(Me.comboGrundProfilArt.SelectedItem, Zenlalio.Typ.Schienentyp)
            Me.setzeBildSchienenTyp(grundSchiene, BildSchieneProfilGrund)
        End Sub

        Private Sub setzeBildSchienenTyp(ByVal p_Schienentyp As Zenlalio.Typ.Schienentyp, ByVal p_pictureBox As System.Windows.Forms.PictureBox)
            Dim bitmap As Bitmap = Nothing

            ' Each comparison loads a rail type from the database and uses Equals, and the first
            ' match decides the picture.
            If p_Schienentyp.Equals(ModDatenbankZenlalio.getDatabase_ZenlalioSchienentyp("")) Then
                bitmap = My.Resources.S07x041
            ElseIf p_Schienentyp.Equals(ModDatenbankZenlalio.getDatabase_ZenlalioSchienentyp("")) Then
                bitmap = My.Resources.MVG_JUNIOR_1
            ElseIf p_Schienentyp.Equals(ModDatenbankZenlalio.getDatabase_ZenlalioSchienentyp("")) Then
                bitmap = My.Resources.S10x101
            End If

            ' Without a match the previous image stays assigned but the box is hidden, and this
            ' method sets Visible only on that path.
            If bitmap IsNot Nothing Then
                p_pictureBox.Image = bitmap
            Else
                p_pictureBox.Visible = False
            End If

        End Sub

        ''' <summary>
        ''' The fastening picture is found by checking names first and then the hook's sheet-metal,
        ''' corrugated and stock-screw flags in that order. The first true check wins, so a hook
        ''' flagged both sheet-metal and corrugated shows the sheet-metal picture.
        ''' </summary>
        Private Sub comboDachhaken_SelectedIndexChanged(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs)
            Dim vorgang As Haken = CType(Me.comboDachhaken.SelectedItem, Haken)
            Dim bitmap As Bitmap = Nothing

            If vorgang.getBefestigungsmittelName = "" Then
                bitmap = My.Resources.Jako
            ElseIf vorgang.getBefestigungsmittelName = "" Then
                bitmap = My.Resources.Tegalit_Schiefer_Boden_Lattung
            ElseIf vorgang.getBefestigungsmittelName = "" Then
                bitmap = My.Resources.Hoklas_Hakenplatte
            ElseIf vorgang.getBefestigungsmittelName = "" Then
                bitmap = My.Resources.Dachblad
            ElseIf vorgang.getBefestigungsmittelName = "" Then
                bitmap = My.Resources.Biberschwanz
            ElseIf vorgang.getBefestigungsmittelName = "" Then
                bitmap = My.Resources.Schiefer
            ElseIf vorgang.getBefestigungsmittelName = "" Then
                bitmap = My.Resources.Schiefer
            ElseIf vorgang.isBlechdach Then
                bitmap = My.Resources.Blecheindeckung
            ElseIf vorgang.isWelldach Then
                bitmap = My.Resources.Sinus
            ElseIf vorgang.istStockSchraube Then
                bitmap = My.Resources.IMPLA
            End If

            ' Follows the same rule as setzeBildSchienenTyp: the picture is hidden when nothing
            ' matched rather than replaced.
            If bitmap IsNot Nothing Then
                Me.pbBFM.Image = bitmap
            Else
                Me.pbBFM.Visible = False
            End If
        End Sub

    End Class
End Namespace
