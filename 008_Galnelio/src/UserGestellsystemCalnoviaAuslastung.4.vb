' Builds, for this partial user control, the distinct list of hook variants that fit the current
' roof covering. The roof covering of the current roof is translated into a fastener type, and the
' hook database is then filtered by that type's flags. Each matching hook contributes its variant
' once. ZIEGEL is the fallback whenever the control has no parent or the covering has no mapping.
Partial Public Class UserGestellsystemCalnoviaAuslastung
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    ''' <summary>
    ''' Returns variants in the order their first matching hook appears in the database list, and
    ''' returns an empty list when no hook matches.
    ''' </summary>
    Private Function getHakenVarianten() As List(Of Calnovia.Artikel.Haken.Variante)
        Dim liste_varianten As New List(Of Calnovia.Artikel.Haken.Variante)
        Dim oHaken As Calnovia.Artikel.Haken
        Dim database_haken As List(Of Calnovia.Artikel.Haken)
        Dim typ_befestigungsmittel As Calnovia.Typ.Befestigungsmittel
        database_haken = ModDatenbankCalnovia.getDatabaseHakenCalnovia
        ' The default stays in effect for roof coverings not listed below and for an unparented
        ' control, so tile hooks are offered then.
        typ_befestigungsmittel = Calnovia.Typ.Befestigungsmittel.ZIEGEL
        ' Only a parented control reads the current roof. The roof itself comes from the module
        ' call, not from the parent.
        If Me.Parent IsNot Nothing Then
            Dim dacheindeckung As Galnelio.Typ.Dacheindeckung = ModPVscout.getAktuellesDach.Dacheindeckung
            If dacheindeckung = Galnelio.Typ.Dacheindeckung.BIBERSCHWANZ Then
                typ_befestigungsmittel = Calnovia.Typ.Befestigungsmittel.BIBERSCHWANZ
            ElseIf dacheindeckung = PVscout.Typ.Dacheindeckung.BITUMEN Then
                typ_befestigungsmittel = Calnovia.Typ.Befestigungsmittel.BITUMEN
            ElseIf dacheindeckung = Galnelio.Typ.Dacheindeckung.BLECHFALZ Then
                typ_befestigungsmittel = Calnovia.Typ.Befestigungsmittel.BLECHFALZKLEMME
            ElseIf dacheindeckung = Galnelio.Typ.Dacheindeckung.KALZIPDACH Then
                ' KALZIPDACH shares the BLECHFALZKLEMME type with BLECHFALZ, so both roofs get the
                ' same set of hooks below.
                typ_befestigungsmittel = Calnovia.Typ.Befestigungsmittel.BLECHFALZKLEMME
            ElseIf dacheindeckung = Galnelio.Typ.Dacheindeckung.MOENCH_NONNE Then
                typ_befestigungsmittel = Calnovia.Typ.Befestigungsmittel.MOENCH_NONNE
            ElseIf dacheindeckung = Galnelio.Typ.Dacheindeckung.SCHIEFER Then
                typ_befestigungsmittel = Calnovia.Typ.Befestigungsmittel.SCHIEFER
            ElseIf dacheindeckung = PVscout.Typ.Dacheindeckung.TEGALIT Then
                typ_befestigungsmittel = Calnovia.Typ.Befestigungsmittel.TEGALIT
            ElseIf dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH Then
                typ_befestigungsmittel = Calnovia.Typ.Befestigungsmittel.TRAPEZBLECH
            ElseIf dacheindeckung = Galnelio.Typ.Dacheindeckung.WELLETERNIT Then
                typ_befestigungsmittel = Calnovia.Typ.Befestigungsmittel.ETERNIT_WELLBLECH
            End If
        End If
        For Each oHaken In database_haken
            ' Each branch is empty on purpose: a true condition falls through to the add step, and
            ' only the Else skips the hook. A hook can pass under several types. For example, a
            ' hook whose istStockSchraube is set qualifies for BLECHFALZKLEMME, ETERNIT_WELLBLECH
            ' and TRAPEZBLECH roofs alike. Under ZIEGEL, only istFrankfurterPfanne hooks pass.
            If typ_befestigungsmittel = Calnovia.Typ.Befestigungsmittel.BIBERSCHWANZ AndAlso oHaken.istBiberschwanz Then
            ElseIf typ_befestigungsmittel = Calnovia.Typ.Befestigungsmittel.BITUMEN AndAlso oHaken.istBitumen Then
            ElseIf typ_befestigungsmittel = Calnovia.Typ.Befestigungsmittel.BLECHFALZKLEMME AndAlso oHaken.istFalzKlemme Then
            ElseIf typ_befestigungsmittel = Calnovia.Typ.Befestigungsmittel.BLECHFALZKLEMME AndAlso oHaken.istKalzipKlemme Then
            ElseIf typ_befestigungsmittel = Calnovia.Typ.Befestigungsmittel.BLECHFALZKLEMME AndAlso oHaken.istStockSchraube Then
            ElseIf typ_befestigungsmittel = Calnovia.Typ.Befestigungsmittel.BLECHFALZKLEMME AndAlso oHaken.istFixPlan Then
            ElseIf typ_befestigungsmittel = Calnovia.Typ.Befestigungsmittel.ETERNIT_WELLBLECH AndAlso oHaken.istWelldach Then
            ElseIf typ_befestigungsmittel = Calnovia.Typ.Befestigungsmittel.ETERNIT_WELLBLECH AndAlso oHaken.istDoppelWelldach Then
            ElseIf typ_befestigungsmittel = Calnovia.Typ.Befestigungsmittel.ETERNIT_WELLBLECH AndAlso oHaken.istStockSchraube Then
            ElseIf typ_befestigungsmittel = Calnovia.Typ.Befestigungsmittel.ETERNIT_WELLBLECH AndAlso oHaken.istFixPlan Then
            ElseIf typ_befestigungsmittel = Calnovia.Typ.Befestigungsmittel.TRAPEZBLECH AndAlso oHaken.istTrapez Then
            ElseIf typ_befestigungsmittel = Calnovia.Typ.Befestigungsmittel.TRAPEZBLECH AndAlso oHaken.istStockSchraube Then
            ElseIf typ_befestigungsmittel = Calnovia.Typ.Befestigungsmittel.TRAPEZBLECH AndAlso oHaken.istFixPlan Then
            ElseIf typ_befestigungsmittel = Calnovia.Typ.Befestigungsmittel.ZIEGEL AndAlso oHaken.istFrankfurterPfanne Then
            ElseIf typ_befestigungsmittel = Calnovia.Typ.Befestigungsmittel.SCHIEFER AndAlso oHaken.istSchiefer Then
            ElseIf typ_befestigungsmittel = Calnovia.Typ.Befestigungsmittel.TEGALIT AndAlso oHaken.istTegalit Then
            ElseIf typ_befestigungsmittel = Calnovia.Typ.Befestigungsmittel.MOENCH_NONNE AndAlso oHaken.istMoench_Nonne Then
            Else
                Continue For
            End If
            ' Several hooks may share one variant. The Contains check, using the list's default
            ' equality, keeps only the first occurrence.
            If Not liste_varianten.Contains(oHaken.KlickTopVariante) Then
                liste_varianten.Add(oHaken.KlickTopVariante)
            End If
        Next
        Return liste_varianten
    End Function

End Class
