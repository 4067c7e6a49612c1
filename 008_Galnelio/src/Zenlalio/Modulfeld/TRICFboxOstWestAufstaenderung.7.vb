' Marks PV modules of a generator unit, and of neighbouring units reached through its parent and
' child links, with the Stoer area whenever StoerstelleVorhanden reports an obstruction or aisle
' for the given spacing preset. StoerStellenUndSchneisseSetzen decides which units are affected,
' and BereichInModulSetzen writes the area onto each module found by ID in PvModule. The east and
' west checks exclude each other, while the two aisle checks run independently, so a module may be
' assigned Stoer more than once with the same result.
Imports PVscout.Gestellsystem.Zenlalio

Namespace Zenlalio.Modulfeld
  Partial Public Class TRICFboxOstWestAufstaenderung
    Inherits PVscout.Gestellsystem.StatischesModulfeld

#Region "Deklarationen"

#Region "Schneisse und Stoerstellen"

    ''' <summary>
    ''' Setzt die Störstellen und Schneissen in der Einheit und in ihren Nachbareinheiten.
    ''' </summary>
    ''' <param name="p_Einheit">Die Einheit in welche die Störstellen gesetzt werden.</param>
    ''' <param name="p_BereichVorgabe">Vorgabe für die Störstellen oder Schneissen.</param>
    Private Sub StoerStellenUndSchneisseSetzen(ByVal p_Einheit As GeneratorEinheitControl, ByVal p_BereichVorgabe As Zenlalio.Dachzeichnung.Controls.EnumStatusAbstaende)
      ' A missing unit ends the call without marking anything.
      If p_Einheit Is Nothing Then Exit Sub

      ' An east obstruction marks the unit and its child. Because of the ElseIf, the west check
      ' only runs when no east obstruction is found, so a unit with both marks its child but not
      ' its parent.
      If StoerstelleVorhanden(p_Einheit, StoerstelleOst(p_Einheit), p_BereichVorgabe) Then
        For Each l_PvModul As Galnelio.Dachzeichnung.Controls.PVModul In p_Einheit.PV_Module
          BereichInModulSetzen(l_PvModul.ID, BasisGestellZenlalio.Bereich.Stoer)
        Next
        ' The child is only read after HatChildEinheitControl confirms it exists.
        If p_Einheit.HatChildEinheitControl Then
          For Each l_PvModul As Galnelio.Dachzeichnung.Controls.PVModul In p_Einheit.ChildEinheitControl.PV_Module
            BereichInModulSetzen(l_PvModul.ID, BasisGestellZenlalio.Bereich.Stoer)
          Next
        End If
      ElseIf StoerstelleVorhanden(p_Einheit, StoerstelleWest(p_Einheit), p_BereichVorgabe) Then
        ' A west obstruction marks the unit and its parent, mirroring the east case in the other
        ' direction.
        For Each l_PvModul As Galnelio.Dachzeichnung.Controls.PVModul In p_Einheit.PV_Module
          BereichInModulSetzen(l_PvModul.ID, BasisGestellZenlalio.Bereich.Stoer)
        Next
        If p_Einheit.HatParentEinheitControl Then
          For Each l_PvModul As Galnelio.Dachzeichnung.Controls.PVModul In p_Einheit.ParentEinheitControl.PV_Module
            BereichInModulSetzen(l_PvModul.ID, BasisGestellZenlalio.Bereich.Stoer)
          Next
        End If
      End If

      ' A bottom aisle spreads up to two links each way. For example, a unit with a parent, a
      ' grandparent and one child marks the modules of four units. This check runs even if the
      ' east or west branch already matched.
      If StoerstelleVorhanden(p_Einheit, SchneisseBoden(p_Einheit), p_BereichVorgabe) Then
        For Each l_PvModul As Galnelio.Dachzeichnung.Controls.PVModul In p_Einheit.PV_Module
          BereichInModulSetzen(l_PvModul.ID, BasisGestellZenlalio.Bereich.Stoer)
        Next
        If p_Einheit.HatParentEinheitControl Then
          For Each l_PvModul As Galnelio.Dachzeichnung.Controls.PVModul In p_Einheit.ParentEinheitControl.PV_Module
            BereichInModulSetzen(l_PvModul.ID, BasisGestellZenlalio.Bereich.Stoer)
          Next
          ' The grandparent is only reached through an existing parent, so a missing parent also
          ' skips this level.
          If p_Einheit.ParentEinheitControl.HatParentEinheitControl Then
            For Each l_PvModul As Galnelio.Dachzeichnung.Controls.PVModul In p_Einheit.ParentEinheitControl.ParentEinheitControl.PV_Module
              BereichInModulSetzen(l_PvModul.ID, BasisGestellZenlalio.Bereich.Stoer)
            Next
          End If
        End If
        If p_Einheit.HatChildEinheitControl Then
          For Each l_PvModul As Galnelio.Dachzeichnung.Controls.PVModul In p_Einheit.ChildEinheitControl.PV_Module
            BereichInModulSetzen(l_PvModul.ID, BasisGestellZenlalio.Bereich.Stoer)
          Next
          If p_Einheit.ChildEinheitControl.HatChildEinheitControl Then
            For Each l_PvModul As Galnelio.Dachzeichnung.Controls.PVModul In p_Einheit.ChildEinheitControl.ChildEinheitControl.PV_Module
              BereichInModulSetzen(l_PvModul.ID, BasisGestellZenlalio.Bereich.Stoer)
            Next
          End If
        End If
      End If

      ' A whole-ladder aisle uses the same two-link spread as the bottom aisle, independently of
      ' it.
      If StoerstelleVorhanden(p_Einheit, SchneisseGanzeleiter(p_Einheit), p_BereichVorgabe) Then
        For Each l_PvModul As Galnelio.Dachzeichnung.Controls.PVModul In p_Einheit.PV_Module
          BereichInModulSetzen(l_PvModul.ID, BasisGestellZenlalio.Bereich.Stoer)
        Next
        If p_Einheit.HatParentEinheitControl Then
          For Each l_PvModul As Galnelio.Dachzeichnung.Controls.PVModul In p_Einheit.ParentEinheitControl.PV_Module
            BereichInModulSetzen(l_PvModul.ID, BasisGestellZenlalio.Bereich.Stoer)
          Next
          If p_Einheit.ParentEinheitControl.HatParentEinheitControl Then
            For Each l_PvModul As Galnelio.Dachzeichnung.Controls.PVModul In p_Einheit.ParentEinheitControl.ParentEinheitControl.PV_Module
              BereichInModulSetzen(l_PvModul.ID, BasisGestellZenlalio.Bereich.Stoer)
            Next
          End If
        End If
        If p_Einheit.HatChildEinheitControl Then
          For Each l_PvModul As Galnelio.Dachzeichnung.Controls.PVModul In p_Einheit.ChildEinheitControl.PV_Module
            BereichInModulSetzen(l_PvModul.ID, BasisGestellZenlalio.Bereich.Stoer)
          Next
          If p_Einheit.ChildEinheitControl.HatChildEinheitControl Then
            For Each l_PvModul As Galnelio.Dachzeichnung.Controls.PVModul In p_Einheit.ChildEinheitControl.ChildEinheitControl.PV_Module
              BereichInModulSetzen(l_PvModul.ID, BasisGestellZenlalio.Bereich.Stoer)
            Next
          End If
        End If
      End If
    End Sub

    ''' <summary>
    ''' Each call scans all of PvModule for matching IDs, and every module with that ID is updated.
    ''' ToList takes a snapshot before the loop runs.
    ''' </summary>
    Private Sub BereichInModulSetzen(ByVal p_ModulID As Integer, ByVal p_Bereich As BasisGestellZenlalio.Bereich)
      For Each l_PVModul As Galnelio.Dachzeichnung.Controls.PVModul In (From pv As Galnelio.Dachzeichnung.Controls.PVModul In PvModule
                                                                             Where pv.ID = p_ModulID
                                                                             Select pv).ToList
        ' Modules that are not PVModulTRICF carry no Bereichsauswahl, so they are skipped
        ' silently.
        Dim l_PVModulTRICF As Zenlalio.Dachzeichnung.Controls.PVModulTRICF = TryCast(l_PVModul, Zenlalio.Dachzeichnung.Controls.PVModulTRICF)
        If l_PVModulTRICF Is Nothing Then Continue For
        l_PVModulTRICF.Bereichsauswahl = p_Bereich
      Next
    End Sub

#End Region

#End Region

  End Class

End Namespace
