' Event handlers for the main dialog write edits to inverter and sub-distribution entries into the
' global project's AnschlussPlan, then recompute voltage drop with SetspannungsabfallWR and
' SetspannungsabfallUV. Each handler skips its updates when g_projekt.AnschlussPlan is Nothing.
' Single-item handlers look an entry up by inverter ID, while the bulk handlers walk the item
' arrays and pass the loop index to the same getters. Laying-method changes only store the value;
' phase, material and length changes also trigger recalculation.
Imports Galnelio.Typ
Imports Galnelio.ACAnschlussPlan

Partial Module ModPVscout

#Region "相"
    ''' <summary>
    ''' Stores the three phase flags on the inverter, then branches on IstBeschaltet, which is read
    ''' only after the new flags are set. A wired inverter gets its voltage drop recalculated.
    ''' Otherwise its drop is forced to zero.
    ''' </summary>
    Private Sub g_dlgMain_BeschaltungPhasen_AbWR_Changed(ByVal sender As Object, ByVal p_WechselrichterID As Integer, ByVal p_Phase1 As Boolean, ByVal p_Phase2 As Boolean, ByVal p_Phase3 As Boolean, ByVal p_ListViewSubItem As Object)
        If g_projekt.AnschlussPlan IsNot Nothing Then
            If g_projekt.AnschlussPlan.GetWechselrichterItem(p_WechselrichterID) IsNot Nothing Then
                g_projekt.AnschlussPlan.GetWechselrichterItem(p_WechselrichterID).m_Phase1 = p_Phase1
                g_projekt.AnschlussPlan.GetWechselrichterItem(p_WechselrichterID).m_Phase2 = p_Phase2
                g_projekt.AnschlussPlan.GetWechselrichterItem(p_WechselrichterID).m_Phase3 = p_Phase3
                ' In both branches the inverter's own value is set first, and the sub-distribution
                ' named by its m_UnterverteilungID is recalculated second. That second step runs
                ' only when the plan holds a sub-distribution array.
                If g_projekt.AnschlussPlan.GetWechselrichterItem(p_WechselrichterID).IstBeschaltet Then
                    Dim wr As ItemWechselrichter = CType(g_projekt.AnschlussPlan.GetWechselrichterItem(p_WechselrichterID), ItemWechselrichter)
                    SetspannungsabfallWR(wr)
                    If CType(g_projekt.AnschlussPlan, ACAnschlussPlan).m_arrACAnschlussplanUnterverteilungItem IsNot Nothing Then
                        SetspannungsabfallUV(g_projekt.AnschlussPlan.GetWechselrichterItem(p_WechselrichterID).m_UnterverteilungID)
                    End If
                Else
                    ' An inverter with no phases wired keeps no voltage drop. For example, all
                    ' three flags False gives m_Spannungsabfall = 0.
                    g_projekt.AnschlussPlan.GetWechselrichterItem(p_WechselrichterID).m_Spannungsabfall = 0D
                    If CType(g_projekt.AnschlussPlan, ACAnschlussPlan).m_arrACAnschlussplanUnterverteilungItem IsNot Nothing Then
                        SetspannungsabfallUV(g_projekt.AnschlussPlan.GetWechselrichterItem(p_WechselrichterID).m_UnterverteilungID)
                    End If
                End If
            End If
        End If
        ' Runs even when the project has no plan or the ID matched no inverter, so the refresh
        ' happens after every phase edit.
        fm_AktualisiereAnschlussplan()
    End Sub

#End Region

#Region "电线配置"
    ''' <summary>
    ''' Applies one cable material to every inverter entry and recalculates each entry's voltage
    ''' drop. No plan refresh follows here.
    ''' </summary>
    Public Sub g_dlgMain_KabelmaterialWR_Changed(sender As Object, p_Kabelmaterial As Galnelio.Typ.Kabelmaterial)
        If g_projekt.AnschlussPlan IsNot Nothing Then
            ' Index i runs from 0 to Count - 1 and is passed to GetWechselrichterItem. Entries
            ' that come back as Nothing are skipped.
            For i = 0 To CType(g_projekt.AnschlussPlan, ACAnschlussPlan).m_arrACAnschlussplanWechselrichterItem.Count - 1
                If g_projekt.AnschlussPlan.GetWechselrichterItem(i) IsNot Nothing Then
                    g_projekt.AnschlussPlan.GetWechselrichterItem(i).m_Kabelmaterial = p_Kabelmaterial
                    Dim wr As ItemWechselrichter = CType(g_projekt.AnschlussPlan.GetWechselrichterItem(i), ItemWechselrichter)
                    SetspannungsabfallWR(wr)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Stores the laying method on every inverter entry without recalculating voltage drop.
    ''' </summary>
    Public Sub g_dlgMain_VerlegeartWR_Changed(sender As Object, p_KabelVerlegeart As Galnelio.Typ.KabelVerlegeart)
        If g_projekt.AnschlussPlan IsNot Nothing Then
            For i = 0 To CType(g_projekt.AnschlussPlan, ACAnschlussPlan).m_arrACAnschlussplanWechselrichterItem.Count - 1
                If g_projekt.AnschlussPlan.GetWechselrichterItem(i) IsNot Nothing Then
                    g_projekt.AnschlussPlan.GetWechselrichterItem(i).m_KabelVerlegeart = p_KabelVerlegeart
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' The array is checked for Nothing before its Count is read, so a plan without
    ''' sub-distributions is left untouched.
    ''' </summary>
    Public Sub g_dlgMain_KabelmaterialUV_Changed(sender As Object, p_Kabelmaterial As Galnelio.Typ.Kabelmaterial)
        If g_projekt.AnschlussPlan IsNot Nothing Then
            If CType(g_projekt.AnschlussPlan, ACAnschlussPlan).m_arrACAnschlussplanUnterverteilungItem IsNot Nothing Then
                For i = 0 To CType(g_projekt.AnschlussPlan, ACAnschlussPlan).m_arrACAnschlussplanUnterverteilungItem.Count - 1
                    If g_projekt.AnschlussPlan.GetUnterverteilungItem(i) IsNot Nothing Then
                        g_projekt.AnschlussPlan.GetUnterverteilungItem(i).m_Kabelmaterial = p_Kabelmaterial
                        ' Passes the same index i used for the lookup, not an m_UnterverteilungID
                        ' read from an inverter.
                        SetspannungsabfallUV(i)
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the laying method on every sub-distribution entry without recalculating voltage drop.
    ''' </summary>
    Public Sub g_dlgMain_VerlegeartUV_Changed(sender As Object, p_KabelVerlegeart As Galnelio.Typ.KabelVerlegeart)
        If g_projekt.AnschlussPlan IsNot Nothing Then
            If CType(g_projekt.AnschlussPlan, ACAnschlussPlan).m_arrACAnschlussplanUnterverteilungItem IsNot Nothing Then
                For i = 0 To CType(g_projekt.AnschlussPlan, ACAnschlussPlan).m_arrACAnschlussplanUnterverteilungItem.Count - 1
                    If g_projekt.AnschlussPlan.GetUnterverteilungItem(i) IsNot Nothing Then
                        g_projekt.AnschlussPlan.GetUnterverteilungItem(i).m_KabelVerlegeart = p_KabelVerlegeart
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the ByRef argument with the result of the plan's Clone, cast to ACAnschlussPlan. With
    ''' no project plan, the argument keeps whatever the caller passed in.
    ''' </summary>
    Private Sub g_dlgMain_GetAnschlussPlan(sender As Object, ByRef p_Anschlussplan As ACAnschlussPlan, p_ListViewSubItem As Object)
        If g_projekt.AnschlussPlan IsNot Nothing Then
            If p_Anschlussplan Is Nothing Then p_Anschlussplan = New Galnelio.ACAnschlussPlan.ACAnschlussPlan
            p_Anschlussplan = CType(g_projekt.AnschlussPlan.Clone(), ACAnschlussPlan)
        End If
    End Sub

    ''' <summary>
    ''' Stores the new cable length in metres and recalculates only this inverter's voltage drop.
    ''' Its sub-distribution is not recalculated here.
    ''' </summary>
    Private Sub g_dlgMain_Kabellaenge_AbWR_Changed(sender As Object, p_WechselrichterID As Integer, p_Kabellaenge_m As Decimal, p_ListViewSubItem As Object)
        If g_projekt.AnschlussPlan IsNot Nothing Then
            If g_projekt.AnschlussPlan.GetWechselrichterItem(p_WechselrichterID) IsNot Nothing Then
                g_projekt.AnschlussPlan.GetWechselrichterItem(p_WechselrichterID).m_Kabellaenge_m = p_Kabellaenge_m
                Dim wr As ItemWechselrichter = CType(g_projekt.AnschlussPlan.GetWechselrichterItem(p_WechselrichterID), ItemWechselrichter)
                SetspannungsabfallWR(wr)
            End If
        End If
    End Sub

#End Region

End Module
