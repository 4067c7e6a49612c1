Namespace GUI.Auslegung
Partial Public Class UserVerkabelungitem

    ' Geschrieben nach den Aufrufern (UserVerkabelungitem.2-5.vb): jede Darstellung der Zeile legt
    ' ihre Menüpunkte der Kabelstrecken (m_kabelStrecke1Item .. 5) an, bevor sie sie zeigt und ihre
    ' Handler anhängt. Neu angelegte Menüpunkte tragen keine Handler der vorigen Darstellung mehr.

    ''' <summary>Legt die fünf Menüpunkte der Kabelstrecken neu und verborgen an.</summary>
    Private Sub erzeugeKabelStreckenItems()
        m_kabelStrecke1Item = New Galnelio.Controls.Menue.MenuItem
        m_kabelStrecke2Item = New Galnelio.Controls.Menue.MenuItem
        m_kabelStrecke3Item = New Galnelio.Controls.Menue.MenuItem
        m_kabelStrecke4Item = New Galnelio.Controls.Menue.MenuItem
        m_kabelStrecke5Item = New Galnelio.Controls.Menue.MenuItem
        ' Die Menüpunkte stehen im Kontextmenü der Zeile (das die Stufenbilder tragen), statt der
        ' Menüpunkte der vorigen Darstellung.
        If m_verkabelungGroup Is Nothing Then m_verkabelungGroup = New Galnelio.Controls.Menue.MenuItem With {.Text = "Ver&kabelung"} : m_menuItems.MenuItems.Add(0, m_verkabelungGroup)
        m_verkabelungGroup.MenuItems.Clear()
        m_verkabelungGroup.MenuItems.AddRange({m_kabelStrecke1Item, m_kabelStrecke2Item, m_kabelStrecke3Item, m_kabelStrecke4Item, m_kabelStrecke5Item})
        For i As Integer = 0 To 4 : m_verkabelungGroup.MenuItems(i).Text = "Kabelstrecke " & CStr(i + 1) : Next
        hideAllVerkabelungMenuItems()
    End Sub

    Private Sub initKabelStrecken()
        erzeugeKabelStreckenItems()
    End Sub

    Private Sub entferneAlleHandler()
        erzeugeKabelStreckenItems()
    End Sub

    Private Sub resetVerkabelung()
        erzeugeKabelStreckenItems()
    End Sub

    ''' <summary>Setzt den sprachabhängigen Text der Zeile.</summary>
    Private Sub SetLanguageDependingText(ByVal p_Text As String)
        Me.Text = p_Text
    End Sub

End Class

    ''' <summary>Verborgene Texte der Zeile (SRM.getString(n)); wie alle verborgenen Texte ohne Entschlüsselung.</summary>
    Friend NotInheritable Class SRM
        Public Shared Function getString(ByVal p_Nummer As Integer) As String
            Return CStr(p_Nummer)
        End Function
    End Class

    ''' <summary>Meldet einen Fehler der Oberfläche, wie die übrigen Catch-Blöcke, auf der Konsole.</summary>
    Friend NotInheritable Class ExceptionHandling
        Public Shared Sub externeExceptionBehandeln(ByVal p_Titel As String, ByVal p_Meldung As String, ByVal p_StackTrace As String)
            Console.WriteLine(p_Titel & ": " & p_Meldung & p_StackTrace)
        End Sub
    End Class

    ''' <summary>Bezeichnung und Länge von Kabel und Strecke, wie die Verkabelungszeile sie liest.</summary>
    Friend Module KabelErweiterung
        ''' <summary>Die Bezeichnung (der Kabeltyp) des Kabels einer Strecke; leer, wenn es kein Kabelartikel ist.</summary>
        <System.Runtime.CompilerServices.Extension()>
        Public Function Bezeichnung(ByVal p_Kabel As Galnelio.[Interface].Elektrik.IKabel) As String
            Dim kabel As Galnelio.Artikel.Kabel = TryCast(p_Kabel, Galnelio.Artikel.Kabel)
            If kabel Is Nothing Then Return String.Empty
            Return kabel.Typ
        End Function

        ''' <summary>Die einfache Länge der Strecke in m.</summary>
        <System.Runtime.CompilerServices.Extension()>
        Public Function Laenge(ByVal p_Strecke As Galnelio.[Interface].Elektrik.IStrecke) As Decimal
            Return CDec(p_Strecke.EinfacheLaenge_m)
        End Function
    End Module

End Namespace

Namespace GUI.Auslegung.RESOURCES
    ''' <summary>Die Namen der eingebetteten Steuerelemente der Kabelstreckenliste vor der Zeilennummer, wie FrmVerkabelung.filllv sie vergibt.</summary>
    Public Class GUI_CONST
        Public Const cmbKabeltyp As String = FrmVerkabelung.c_ControlNameComboKabeltyp & FrmVerkabelung.STR_SEPARATOR
        Public Const txtEinfacheLaengeID As String = FrmVerkabelung.c_ControlNameKabelLaenge & FrmVerkabelung.STR_SEPARATOR
    End Class
End Namespace
