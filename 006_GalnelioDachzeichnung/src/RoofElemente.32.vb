' Regroups the panel's PV modules into module fields, row by row. The routine keeps the previous
' fields in m_ModulFelderOld and rebuilds m_ListeModulFelder from scratch. It first sorts
' m_ListePVModule top to bottom and left to right, then walks the modules in that order. Each
' module either extends an existing field whose next slot it fills exactly or starts a new field.
' The routine only reads m_ListePVModule.
Imports Galnelio.Typ
Imports Galnelio.Interface.Hinweise
Imports Galnelio.Interface.Canvas
Imports Galnelio.Interface.Form
Imports Galnelio.Interface.Menue
Imports Galnelio.Interface.Dachzeichnung
Imports Galnelio.Interface.Project
Imports Galnelio.Sprache
Imports Galnelio.Dachzeichnung.Controls

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage

#Region " Members "

#End Region

#Region " Methods "

    Sub ModuleSortierenReihenweise()
        Dim pvmdl As PVModul
        Dim reihe As List(Of PVModul)

        Dim b, i, m, n As Integer

        Dim modulfeld As ModulField

        'Altes Array sichern
        m_ModulFelderOld = New List(Of ModulField)
        ' Each previous field goes into a freshly created m_ModulFelderOld with IstAlt set to
        ' True, so only the fields from the latest rebuild are kept there.
        For b = 0 To m_ListeModulFelder.Count - 1
            m_ModulFelderOld.Add(m_ListeModulFelder.Item(b))
            m_ModulFelderOld.Item(b).IstAlt = True
            m_ModulFelderOld.Item(b).Hakenname = m_ListeModulFelder.Item(b).Hakenname
            m_ModulFelderOld.Item(b).Hakenposition = m_ListeModulFelder.Item(b).Hakenposition
        Next

        'altes Array löschen
        m_ListeModulFelder = New List(Of ModulField)()

        'Reihenweise sortieren
        reihe = New List(Of PVModul)

        ' An insertion sort: each module goes in front of the first entry lying lower (larger Y),
        ' or in front of one in the same row lying further right. A module with the same position
        ' as an existing entry lands after it, so input order is kept among ties. For example,
        ' modules at (1020,0), (0,1700) and (0,0) end up as (0,0), (1020,0), (0,1700).
        For i = 0 To m_ListePVModule.Count - 1
            If i = 0 Then
                reihe.Add(m_ListePVModule.Item(i))
            Else
                For m = 0 To reihe.Count - 1
                    If m_ListePVModule.Item(i).Pos_mm.Y < reihe.Item(m).Pos_mm.Y Then
                        'Weiter oben liegendes Modul davor einfügen
                        reihe.Insert(m, m_ListePVModule.Item(i))
                        Exit For
                    ElseIf m_ListePVModule.Item(i).Pos_mm.X < reihe.Item(m).Pos_mm.X And m_ListePVModule.Item(i).Pos_mm.Y = reihe.Item(m).Pos_mm.Y Then
                        'Gleiche Reihe, weiter links liegendes Modul davor einfügen
                        reihe.Insert(m, m_ListePVModule.Item(i))
                        Exit For
                    ElseIf m = reihe.Count - 1 Then
                        ' The module is neither higher nor further left than any entry, so it is
                        ' appended. The For bound was fixed when the loop started, so the loop
                        ' ends after this Add.
                        reihe.Add(m_ListePVModule.Item(i))
                    End If
                Next m
            End If
        Next i

        'Liste der Felder aufbauen
        For n = 0 To reihe.Count - 1
            pvmdl = reihe.Item(n)

            ' The first sorted module always opens the first field. If there are no modules,
            ' m_ListeModulFelder stays empty.
            If n = 0 Then
                'Feld erzeugen
                modulfeld = New ModulField
                modulfeld.Top_mm = pvmdl.Pos_mm.Y
                modulfeld.Bottom_mm = pvmdl.Pos_mm.Y + pvmdl.sizeInMM.Height
                modulfeld.Left_mm = pvmdl.Pos_mm.X
                modulfeld.Right_mm = pvmdl.Pos_mm.X + pvmdl.sizeInMM.Width
                modulfeld.Counter = 1
                modulfeld.Reihenanzahl = 1
                modulfeld.ModulAbmessungen_mm = pvmdl.sizeInMM
                modulfeld.Modulabstand_mm = pvmdl.Modulabstand_mm
                modulfeld.arrPVmodule.Add(pvmdl.Kopie)
                modulfeld.Orientierung = pvmdl.Orientierung
                m_ListeModulFelder.Add(modulfeld)
            Else
                ' Fields are checked in creation order, and a module joins the first one that
                ' fits. A new field is created only when the check reaches the last field. The
                ' loop bound is fixed at its start, so a field added here is not checked again for
                ' this module.
                For k As Integer = 0 To m_ListeModulFelder.Count - 1
                    If pvmdl.Pos_mm.Y = m_ListeModulFelder.Item(k).Top_mm Then
                            ' The X value must match the field's next slot exactly. For example,
                            ' with Left 0, Width 1000, spacing 20 and Counter 2, the module must
                            ' sit at X 2040. The module size must also equal the field's, so a
                            ' module of another size in the same row starts its own field.
                            If pvmdl.sizeInMM.Equals(m_ListeModulFelder.Item(k).ModulAbmessungen_mm) AndAlso pvmdl.Pos_mm.X = m_ListeModulFelder.Item(k).Left_mm + (pvmdl.sizeInMM.Width + pvmdl.Modulabstand_mm.Width) * m_ListeModulFelder.Item(k).Counter Then
                                'Modul schließt an das Feld an
                                m_ListeModulFelder.Item(k).AddModul(pvmdl)
                                ' Counter counts the modules in the field and sets where the next
                                ' slot lies.
                                m_ListeModulFelder.Item(k).Counter += 1
                                Exit For
                            ElseIf k = m_ListeModulFelder.Count - 1 Then
                                'Neues Feld in derselben Reihe
                                Dim neuesFeld As New ModulField
                                ' Reached when the module shares this field's Top but no field in
                                ' that row has it in its next slot, so a gap starts a separate
                                ' field.
                                neuesFeld.Top_mm = pvmdl.Pos_mm.Y
                                neuesFeld.Bottom_mm = pvmdl.Pos_mm.Y + pvmdl.sizeInMM.Height
                                neuesFeld.Left_mm = pvmdl.Pos_mm.X
                                neuesFeld.Right_mm = pvmdl.Pos_mm.X + pvmdl.sizeInMM.Width
                                neuesFeld.Counter = 1
                                neuesFeld.Reihenanzahl = 1
                                neuesFeld.ModulAbmessungen_mm = pvmdl.sizeInMM
                                neuesFeld.arrPVmodule.Add(pvmdl.Kopie)
                                neuesFeld.Modulabstand_mm = pvmdl.Modulabstand_mm
                                neuesFeld.Orientierung = pvmdl.Orientierung
                                m_ListeModulFelder.Add(neuesFeld)
                            End If
                    ElseIf k = m_ListeModulFelder.Count - 1 Then
                        'Neues Feld in einer neuen Reihe
                        Dim neueReihe As New ModulField
                        ' Reached when the last field lies at another Y and no earlier field took
                        ' the module. This field starts with Counter and Reihenanzahl at 1.
                        neueReihe.Top_mm = pvmdl.Pos_mm.Y
                        neueReihe.Bottom_mm = pvmdl.Pos_mm.Y + pvmdl.sizeInMM.Height
                        neueReihe.Left_mm = pvmdl.Pos_mm.X
                        neueReihe.Right_mm = pvmdl.Pos_mm.X + pvmdl.sizeInMM.Width
                        neueReihe.Counter = 1
                        neueReihe.Reihenanzahl = 1
                        neueReihe.ModulAbmessungen_mm = pvmdl.sizeInMM
                        neueReihe.arrPVmodule.Add(pvmdl.Kopie)
                        neueReihe.Modulabstand_mm = pvmdl.Modulabstand_mm
                        neueReihe.Orientierung = pvmdl.Orientierung
                        m_ListeModulFelder.Add(neueReihe)
                    End If
                Next k
            End If
        Next n

        reihe = Nothing
    End Sub

#End Region

End Class
