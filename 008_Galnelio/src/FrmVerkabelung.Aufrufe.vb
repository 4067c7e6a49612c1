Partial Public Class FrmVerkabelung

    ' Geschrieben nach den Aufrufern (FrmVerkabelung.3/.4/.5.vb).

    ''' <summary>Verknüpft das eingebettete Steuerelement mit der Strecke p_Nummer (über sein Tag).</summary>
    Private Sub setStreckeToEmbeddedControl(ByVal p_EmCtrl As Galnelio.Controls.ListView.EmbeddedControl, ByVal p_Nummer As Integer)
        If p_EmCtrl.Control IsNot Nothing Then p_EmCtrl.Control.Tag = p_Nummer
    End Sub

    ''' <summary>Hängt das gewählte Kabel an die Zelle des eingebetteten Steuerelements.</summary>
    Private Sub setEmCtrlItem(ByVal p_EmCtrl As Galnelio.Controls.ListView.EmbeddedControl, ByVal p_Kabel As Galnelio.[Interface].Elektrik.IKabel)
        If p_EmCtrl.ItemToWriteText IsNot Nothing Then p_EmCtrl.ItemToWriteText.Tag = p_Kabel
    End Sub

    ''' <summary>Die Zahl im Text (in der eingestellten Kultur); 0, wenn der Text keine ist.</summary>
    Private Function DOKS_NUMBERS(ByVal p_Text As String) As Decimal
        Dim wert As Decimal
        If Decimal.TryParse(p_Text, wert) Then Return wert
        Return 0D
    End Function

    ''' <summary>Die letzte Spalte der Kabelstreckenliste füllt die Breite der Liste.</summary>
    Private Sub resizeKabelstreckenHeader()
        If lvKabelstrecken Is Nothing OrElse lvKabelstrecken.Columns.Count = 0 Then Exit Sub
        lvKabelstrecken.Columns(lvKabelstrecken.Columns.Count - 1).Width = -2
    End Sub

End Class

''' <summary>Kopie und Text einer Strecke, wie die Verkabelungsmaske sie liest.</summary>
Public Module StreckeErweiterung

    ''' <summary>Die Strecke als Datensatz der Auslegung (eine Kopie).</summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function StringstreckeCopy(ByVal p_Strecke As Galnelio.[Interface].Elektrik.IStrecke) As Galnelio.Auslegung.Verkabelung.Strecke
        Return p_Strecke.KonvertiereZuIStrecke()
    End Function

    ''' <summary>Die Zahl im Text (in der eingestellten Kultur); 0, wenn der Text keine ist.</summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function toDecimal(ByVal p_Text As String) As Decimal
        Dim wert As Decimal
        If Decimal.TryParse(p_Text, wert) Then Return wert
        Return 0D
    End Function

End Module

Namespace Galnelio.Auslegung.Verkabelung
    Partial Public Class Strecke
        ' Querschnitt und Typ des Kabels der Strecke unter den Namen der Verkabelungsmaske (FrmVerkabelung.3.vb).
        Public ReadOnly Property Kabelquerschnitt_mm2 As Decimal
            Get
                Return getQuerschnitt()
            End Get
        End Property

        ' Das Kabel der Strecke ist ein Kabelartikel oder die Katalogstrecke selbst (KabelStrecke, deren
        ' Text ihr Typ ist).
        Public ReadOnly Property Kabeltyp As String
            Get
                If Me.Kabel Is Nothing Then Return String.Empty
                Dim kabel As Galnelio.Artikel.Kabel = TryCast(Me.Kabel, Galnelio.Artikel.Kabel)
                If kabel Is Nothing Then Return Me.Kabel.ToString()
                Return kabel.Typ
            End Get
        End Property

        ''' <summary>Der Kabeltyp: so zeigt die Auswahl der Kabeltypen (ihre Einträge sind Strecken) die Strecke.</summary>
        Public Overrides Function ToString() As String
            Return Kabeltyp
        End Function

        ''' <summary>Setzt die einfache Länge der Strecke in m.</summary>
        Public Sub setLaenge(ByVal p_Laenge_m As Decimal)
            EinfacheLaenge_m = p_Laenge_m
        End Sub
    End Class
End Namespace
