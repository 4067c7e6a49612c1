' Groups the PV modules placed on the roof into rectangular module fields measured in millimetres.
' ModuleSortieren keeps the current fields as old entries, orders m_ListePVModule row by row from
' left to right, and builds one-row fields from modules of equal type and size that follow each
' other at the expected spacing. FelderSortierenReihenweise then merges fields stacked directly
' beneath each other, and FelderSortierenSpaltenweise merges fields placed side by side. Both
' merge passes read the counts, edges and module sizes that ModuleSortieren writes into
' m_ListeModulFelder, so they belong after it.
Imports Galnelio.Typ
Imports System.Drawing
Imports System.Math
Imports Galnelio.Sprache
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Einstellungen
Imports Galnelio.Verschattung


Partial Public Class RoofElemente
   Inherits System.Windows.Forms.Panel
   Implements IControlMultiLanguage

#Region " Variablen "
#End Region

#Region " Methoden "
   ''' <summary>
   ''' Rebuilds m_ListeModulFelder from m_ListePVModule. An empty module list leaves an empty field
   ''' list, while the previous fields remain in m_ModulFelderOld.
   ''' </summary>
   Private Sub ModuleSortieren()

      m_ModulFelderOld = New List(Of ModulField)

      Dim pvm As PVModul
      For i As Integer = 0 To m_ListeModulFelder.Count - 1
         m_ModulFelderOld.Add(m_ListeModulFelder(i))
         ' Each previous field is flagged as old before m_ListeModulFelder is replaced by a new
         ' list.
         m_ModulFelderOld(i).IstAlt = True
         m_ModulFelderOld(i).Hakenname = m_ListeModulFelder(i).Hakenname
         m_ModulFelderOld(i).Hakentyp = m_ListeModulFelder(i).Hakentyp
      Next

      ' The new list starts empty and is filled only by the grouping loop below.
      m_ListeModulFelder = New List(Of ModulField)

      Dim arrPVModuleNeu As New List(Of PVModul)

      'PV-Module nach Zeilen und innerhalb einer Zeile von links nach rechts sortieren
      For pvm_i As Integer = 0 To m_ListePVModule.Count - 1
         If pvm_i = 0 Then
            arrPVModuleNeu.Add(m_ListePVModule(pvm_i))
         Else
            ' This is an insertion sort. A module goes in front of the first entry that is lower
            ' (greater Y), or in the same row and further right. Otherwise it is appended at the
            ' last position. For example, modules at (1020,0), (0,1720) and (0,0) end up ordered
            ' (0,0), (1020,0), (0,1720). A module with exactly the same X and Y as an existing one
            ' lands after it.
            For k As Integer = 0 To arrPVModuleNeu.Count - 1
               If m_ListePVModule(pvm_i).Location.Y < arrPVModuleNeu(k).Location.Y Then
                  arrPVModuleNeu.Insert(k, m_ListePVModule(pvm_i))
                  Exit For
               ElseIf m_ListePVModule(pvm_i).Location.X < arrPVModuleNeu(k).Location.X And m_ListePVModule(pvm_i).Location.Y = arrPVModuleNeu(k).Location.Y Then
                  arrPVModuleNeu.Insert(k, m_ListePVModule(pvm_i))
                  Exit For
               ElseIf k = arrPVModuleNeu.Count - 1 Then
                  arrPVModuleNeu.Add(m_ListePVModule(pvm_i))
               End If
            Next
         End If
      Next

      ' Because of the sorting, each module arrives after its left neighbour in the same row. This
      ' lets a field grow only at its right end.
      For n As Integer = 0 To arrPVModuleNeu.Count - 1
         pvm = arrPVModuleNeu(n)

         If n = 0 Then
            'erstes Modulfeld anlegen
            Dim mf_erstes As New ModulField
            ' The first module always opens a field. Its edges come from its location and size,
            ' with one module in each direction.
            mf_erstes.Top_mm = pvm.Location.Y
            mf_erstes.Bottom_mm = pvm.Location.Y + pvm.sizeInMM.Height
            mf_erstes.Left_mm = pvm.Location.X
            mf_erstes.Right_mm = pvm.Location.X + pvm.sizeInMM.Width
            mf_erstes.AnzahlModulX_Horizontal = 1
            mf_erstes.AnzahlModulY_Vertikal = 1
            mf_erstes.ModulAbmessungen_mm = pvm.sizeInMM
            mf_erstes.ModulDistanz_mm = ModulfeldDistanz(pvm)
            mf_erstes.arrPVmodule.Add(pvm.ID)
            mf_erstes.ModulTyp = pvm.ModulTyp
            m_ListeModulFelder.Add(mf_erstes)
         Else
            ' The loop bounds are fixed when the loop starts. A field added while checking the
            ' last index therefore ends the loop and is not tested again for this module.
            For mf_i As Integer = 0 To m_ListeModulFelder.Count - 1
               'prüfen, ob es in der Zeile vorhanden ist und die Modultypen gleich sind
               If pvm.Location.Y = m_ListeModulFelder(mf_i).Top_mm AndAlso pvm.ModulTyp = m_ListeModulFelder(mf_i).ModulTyp AndAlso ModulfeldGleichModulgroesse(pvm.sizeInMM, m_ListeModulFelder(mf_i).ModulAbmessungen_mm) = True Then
                  'wenn die Modulgröße der Modulgröße der Modulfelder entspricht
                  If ModulfeldGleichModulgroesse(pvm.sizeInMM, m_ListeModulFelder(mf_i).ModulAbmessungen_mm) = True Then
                     'Modul schließt rechts an das Modulfeld an
                     If pvm.Location.X = m_ListeModulFelder(mf_i).Left_mm + (pvm.sizeInMM.Width + ModulfeldDistanz(pvm).Width) * m_ListeModulFelder(mf_i).AnzahlModulX_Horizontal Then
                        ' This runs when the module's X equals Left_mm plus the field's module
                        ' count times (module width + gap width). For example, with Left_mm 0,
                        ' width 1000, gap 20 and two modules, the next module must sit at X 2040.
                        ' The horizontal count is raised here.
                        m_ListeModulFelder(mf_i).AddModul(pvm)
                        m_ListeModulFelder(mf_i).AnzahlModulX_Horizontal = m_ListeModulFelder(mf_i).AnzahlModulX_Horizontal + 1
                        Exit For
                     ElseIf mf_i = m_ListeModulFelder.Count - 1 Then
                        'letztes Modulfeld: neues Modulfeld anlegen
                        Dim mf_neu As New ModulField
                        ' The module is in the same row with equal type and size, but it is not
                        ' adjacent to any field checked so far. Once the last field has been
                        ' tried, it starts a new field of its own. When the non-adjacent field is
                        ' not the last one, the search goes on with the next field.
                        mf_neu.Top_mm = pvm.Location.Y
                        mf_neu.Bottom_mm = pvm.Location.Y + pvm.sizeInMM.Height
                        mf_neu.Left_mm = pvm.Location.X
                        mf_neu.Right_mm = pvm.Location.X + pvm.sizeInMM.Width
                        mf_neu.AnzahlModulX_Horizontal = 1
                        mf_neu.AnzahlModulY_Vertikal = 1
                        mf_neu.ModulAbmessungen_mm = pvm.sizeInMM
                        mf_neu.arrPVmodule.Add(pvm.ID)
                        mf_neu.ModulDistanz_mm = ModulfeldDistanz(pvm)
                        mf_neu.ModulTyp = pvm.ModulTyp
                        m_ListeModulFelder.Add(mf_neu)
                     End If
                  End If
               ElseIf mf_i = m_ListeModulFelder.Count - 1 Then
                  'letztes Modulfeld: neues Modulfeld anlegen
                  Dim mf_zeile As New ModulField
                  ' The row, module type or module size differs from every field up to the last
                  ' one, so the module opens a new field.
                  mf_zeile.Top_mm = pvm.Location.Y
                  mf_zeile.Bottom_mm = pvm.Location.Y + pvm.sizeInMM.Height
                  mf_zeile.Left_mm = pvm.Location.X
                  mf_zeile.Right_mm = pvm.Location.X + pvm.sizeInMM.Width
                  mf_zeile.AnzahlModulX_Horizontal = 1
                  mf_zeile.AnzahlModulY_Vertikal = 1
                  mf_zeile.ModulAbmessungen_mm = pvm.sizeInMM
                  mf_zeile.arrPVmodule.Add(pvm.ID)
                  mf_zeile.ModulDistanz_mm = ModulfeldDistanz(pvm)
                  mf_zeile.ModulTyp = pvm.ModulTyp
                  m_ListeModulFelder.Add(mf_zeile)
               End If
            Next
         End If
      Next

      arrPVModuleNeu = Nothing

   End Sub
#End Region

#Region " Oeffentliche Methoden "
   ''' <summary>
   ''' Merges pairs of fields where field k begins exactly one block of rows below field i. Both
   ''' fields must have the same module size, the same left edge and the same horizontal count. For
   ''' example, with Top_mm 0, one row, height 1700 and gap 20, field k must start at Top_mm 1720.
   ''' After a merge, field i has two rows and field k is removed.
   ''' </summary>
   Public Sub FelderSortierenReihenweise()

      For i As Integer = 0 To m_ListeModulFelder.Count - 1
         For k As Integer = i + 1 To m_ListeModulFelder.Count - 1
            'wenn die Modulgrößen gleich sind und Modulfeld k direkt unter Modulfeld i liegt,
            'mit gleicher linker Kante und gleicher Anzahl Module horizontal
            If ModulfeldGleichModulgroesse(m_ListeModulFelder(i).ModulAbmessungen_mm, m_ListeModulFelder(k).ModulAbmessungen_mm) = True AndAlso
               m_ListeModulFelder(i).Top_mm <> m_ListeModulFelder(k).Top_mm AndAlso
               m_ListeModulFelder(i).Top_mm + m_ListeModulFelder(i).AnzahlModulY_Vertikal * (m_ListeModulFelder(i).ModulAbmessungen_mm.Height + m_ListeModulFelder(i).ModulDistanz_mm.Height) = m_ListeModulFelder(k).Top_mm AndAlso
               m_ListeModulFelder(i).Left_mm = m_ListeModulFelder(k).Left_mm AndAlso
               m_ListeModulFelder(i).AnzahlModulX_Horizontal = m_ListeModulFelder(k).AnzahlModulX_Horizontal Then

               'neue Anzahl vertikal
               m_ListeModulFelder(i).AnzahlModulY_Vertikal = m_ListeModulFelder(i).AnzahlModulY_Vertikal + m_ListeModulFelder(k).AnzahlModulY_Vertikal
               ' Bottom_mm takes the larger of the two bottoms, so the merged field reaches down
               ' to the lower field.
               m_ListeModulFelder(i).Bottom_mm = Math.Max(m_ListeModulFelder(i).Bottom_mm, m_ListeModulFelder(k).Bottom_mm)

               'PVModule des Modulfeldes k in Modulfeld i hinzufügen
               For m As Integer = 0 To m_ListeModulFelder(k).arrPVmodule.Count - 1
                  m_ListeModulFelder(i).arrPVmodule.Add(m_ListeModulFelder(k).arrPVmodule(m))

               Next
               ' Removing field k shrinks the list, while both loop bounds were fixed at the
               ' start. Continuing would index past the end.
               Me.m_ListeModulFelder.RemoveAt(k)

               ' The pass restarts from the beginning after every merge, so chains of three or
               ' more stacked fields collapse into one. Each merge removes a field, so the
               ' restarts end when no pair qualifies.
               Me.FelderSortierenReihenweise()
               Exit Sub

            End If
         Next
      Next
   End Sub

   ''' <summary>
   ''' This is the horizontal counterpart of FelderSortierenReihenweise. Field k must begin exactly
   ''' where field i's columns end, with the same module size, the same top edge and the same
   ''' vertical count. For example, with Left_mm 0, two columns, width 1000 and gap 20, field k must
   ''' start at Left_mm 2040.
   ''' </summary>
   Public Sub FelderSortierenSpaltenweise()

      For i As Integer = 0 To m_ListeModulFelder.Count - 1
         For k As Integer = i + 1 To m_ListeModulFelder.Count - 1
            'wenn die Modulgrößen gleich sind und Modulfeld k direkt rechts neben Modulfeld i liegt,
            'mit gleicher oberer Kante und gleicher Anzahl Module vertikal
            If ModulfeldGleichModulgroesse(m_ListeModulFelder(i).ModulAbmessungen_mm, m_ListeModulFelder(k).ModulAbmessungen_mm) = True AndAlso
               m_ListeModulFelder(i).Left_mm <> m_ListeModulFelder(k).Left_mm AndAlso
               m_ListeModulFelder(i).Left_mm + m_ListeModulFelder(i).AnzahlModulX_Horizontal * (m_ListeModulFelder(i).ModulAbmessungen_mm.Width + ListeModulFelder(i).ModulDistanz_mm.Width) = m_ListeModulFelder(k).Left_mm AndAlso
               m_ListeModulFelder(i).Top_mm = m_ListeModulFelder(k).Top_mm AndAlso
               m_ListeModulFelder(i).AnzahlModulY_Vertikal = m_ListeModulFelder(k).AnzahlModulY_Vertikal Then

               'neue Anzahl horizontal
               m_ListeModulFelder(i).AnzahlModulX_Horizontal = m_ListeModulFelder(i).AnzahlModulX_Horizontal + m_ListeModulFelder(k).AnzahlModulX_Horizontal
               ' Right_mm takes the larger of the two right edges, so the merged field covers
               ' both.
               m_ListeModulFelder(i).Right_mm = Math.Max(m_ListeModulFelder(i).Right_mm, m_ListeModulFelder(k).Right_mm)

               'PVModule des Modulfeldes k in Modulfeld i hinzufügen
               For m As Integer = 0 To m_ListeModulFelder(k).arrPVmodule.Count - 1
                  m_ListeModulFelder(i).arrPVmodule.Add(m_ListeModulFelder(k).arrPVmodule(m))

               Next
               Me.m_ListeModulFelder.RemoveAt(k)

               ' The restart is needed for the same reason as in the row-wise merge: RemoveAt
               ' shifts the indices under the fixed loop bounds. Repeating the pass joins runs of
               ' several adjacent fields.
               Me.FelderSortierenSpaltenweise()
               Exit Sub

            End If
         Next
      Next
   End Sub
#End Region

End Class
