' Shows the results of one battery-storage combination in six text boxes, and removes result item
' controls from a flow panel. The list and the index held in the two fields together select the
' entry, so both must be set before schreibeAkkuErgebniss runs. A True flag writes the entry's
' values and a False flag blanks every box. Any exception inside the method sets all six boxes to
' ErrorString.
Imports Galnelio

Namespace GUI
Namespace PVSpeicher
Partial Public Class UserPVSpeicherErgebnis
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

#Region "Member"
    ''' <summary>
    ''' Source of the displayed combination. When it is Nothing and writing is requested, the boxes
    ''' keep whatever text they showed before.
    ''' </summary>
    Protected m_KombinationMitAkkuList As Galnelio.Auslegung.Kombination.DataList
    ''' <summary>
    ''' Position in m_KombinationMitAkkuList of the combination whose values are written.
    ''' </summary>
    Protected m_index As Int32
#End Region

#Region "UserControlFunction"

#Region "Aktionen instanzieller Daten"
    Protected Overridable Sub RemoveItems()
        ' Walks backwards so that removing a control does not shift the positions of controls not
        ' yet visited.
        For i As Integer = Me.FlowLayoutPanel1.Controls.Count - 1 To 0 Step -1
            Dim element As Control = Me.FlowLayoutPanel1.Controls(i)
            If TypeOf element Is Auslegung.UserAuslegungItem Then
                Me.FlowLayoutPanel1.Controls.Remove(element)
            End If
        Next
    End Sub



    ''' <summary>
    ''' Schreibt ein Ergebniss für 1 Akkuystem
    ''' </summary>
    Private Sub schreibeAkkuErgebniss(ByVal p_Writeable As Boolean)
        Try
            If p_Writeable Then

                If Not Me.m_KombinationMitAkkuList Is Nothing Then

                    If Not Me.m_KombinationMitAkkuList(Me.m_index) Is Nothing Then

                        ' Divides by 1000 and rounds to two decimals, e.g. a P_ZUL of 12345.6
                        ' becomes 12.35.
                        Me.txtMaximaleErzeugungsleistung.Text = Math.Round(((Me.m_KombinationMitAkkuList(Me.m_index).P_ZUL) / 1000), 2)
                        Me.txtWattProAkkuKapazitaet.Text = (CInt((Me.m_KombinationMitAkkuList(Me.m_index).P_ZUL_pro_C)))
                        ' CInt rounds before the test, so 14.6 becomes 15 and is shown, while 14.4
                        ' becomes 14 and is replaced by ErrorString.
                        If (CInt((Me.m_KombinationMitAkkuList(Me.m_index).P_ZUL_pro_C))) <= 14 Then
                            Me.txtWattProAkkuKapazitaet.Text = ErrorString
                        End If

                        ' This box gets ErrorString on every path that writes values, since no
                        ' computed value is assigned to it.
                        Me.txtAkkuKapazitaetBeiMaxErzeugungsleistung.Text = ErrorString
                        Me.txtAkkkuKapazitaetFuerWintersonnenwendtag.Text = ErrorString
                        ' The available energy is shown only when its rounded value exceeds 14,
                        ' the same threshold as above.
                        If Not CInt((Me.m_KombinationMitAkkuList(Me.m_index).E_verfuegbar)) <= 14 Then
                            Me.txtAkkkuKapazitaetFuerWintersonnenwendtag.Text = CInt((Me.m_KombinationMitAkkuList(Me.m_index).E_verfuegbar))
                        End If

                        Me.txtMaximalArbeit.Text = ProcentString(Me.m_KombinationMitAkkuList(Me.m_index).A_max_Jahr)
                        ' Both annual figures are replaced by ErrorString when the first inverter
                        ' of the connection list has no combinable storage. An exception from this
                        ' lookup ends up in the Catch.
                        If m_KombinationMitAkkuList(Me.m_index).getVerschaltungen(False)(0).Wechselrichter.KombinierbarePvSpeicher.Count = 0 Then
                            Me.txtMaximalArbeit.Text = ErrorString
                        End If

                        Me.txtMaximaleAuslastung.Text = ProcentString(Me.m_KombinationMitAkkuList(Me.m_index).A_max_Jahr_Auslastung)
                        If m_KombinationMitAkkuList(Me.m_index).getVerschaltungen(False)(0).Wechselrichter.KombinierbarePvSpeicher.Count = 0 Then
                            Me.txtMaximaleAuslastung.Text = ErrorString
                        End If

                    Else
                        ' Reached when the list exists but its entry at m_index is Nothing.
                        Me.txtMaximaleErzeugungsleistung.Text = ErrorString
                        Me.txtWattProAkkuKapazitaet.Text = ErrorString
                        Me.txtAkkkuKapazitaetFuerWintersonnenwendtag.Text = ErrorString
                        Me.txtAkkuKapazitaetBeiMaxErzeugungsleistung.Text = ErrorString
                        Me.txtMaximalArbeit.Text = ErrorString
                        Me.txtMaximaleAuslastung.Text = ErrorString
                    End If

                End If
            Else
                ' A False flag yields empty boxes, unlike the ErrorString written on the failure
                ' paths.
                Me.txtMaximaleErzeugungsleistung.Text = String.Empty
                Me.txtWattProAkkuKapazitaet.Text = String.Empty
                Me.txtAkkkuKapazitaetFuerWintersonnenwendtag.Text = String.Empty
                Me.txtAkkuKapazitaetBeiMaxErzeugungsleistung.Text = String.Empty
                Me.txtMaximalArbeit.Text = String.Empty
                Me.txtMaximaleAuslastung.Text = String.Empty
            End If
        Catch
            Me.txtMaximaleErzeugungsleistung.Text = ErrorString
            Me.txtWattProAkkuKapazitaet.Text = ErrorString
            Me.txtAkkkuKapazitaetFuerWintersonnenwendtag.Text = ErrorString
            Me.txtAkkuKapazitaetBeiMaxErzeugungsleistung.Text = ErrorString
            Me.txtMaximalArbeit.Text = ErrorString
            Me.txtMaximaleAuslastung.Text = ErrorString
        End Try
    End Sub

#End Region

#End Region

End Class
End Namespace
End Namespace
