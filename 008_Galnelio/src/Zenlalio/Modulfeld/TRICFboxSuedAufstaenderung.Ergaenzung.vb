Namespace Zenlalio.Modulfeld

    ' Members the TRICF box south field calls and that no file declares; written from its
    ' callers, joined to its own routines where they exist.
    Partial Public Class TRICFboxSuedAufstaenderung

        ' The rails: ground rails, then the module carriers.
        Private Sub erzeugeSchienen()
            Me.setzeBodenschienen()
            Me.setzeModulTraeger()
        End Sub

        ' The overview areas: the modules' ballast by area (the area routines stand in partials of
        ' another release, .6/.8.vb).
        Private Sub berechneUebersichtBereiche()
            Me.setzeBallastwerte()
        End Sub

        ' Supports and rear walls are counted (anzahlStuetzen, anzahlRueckwand), not laid as
        ' drawing elements: these steps change nothing.
        Private Sub setzeStuetzen(ByVal p_Modul As Global.Zenlalio.Dachzeichnung.Controls.PVModulTRICF, ByVal p_AbstandVorne_m As Double, ByVal p_AbstandHinten_m As Double)
        End Sub
        Private Sub erzeugeStuetzen()
        End Sub
        Private Sub erzeugeRueckwaende()
        End Sub

        ' The rear walls run along the rows: their length is the field's width in m.
        Private ReadOnly Property getrueckwandLaengeVorne As Double
            Get
                Return Me.MaximaleBreite_m
            End Get
        End Property
        Private ReadOnly Property getrueckwandLaengeHinten As Double
            Get
                Return Me.MaximaleBreite_m
            End Get
        End Property

        Public Property mitRueckwand As Boolean

        ' Texts of the labels, by key.
        Private Class Uebersetzung
            Public Shared Function getText(ByVal p_TextKey As String) As String
                Return PVscout.Sprache.Sprache.getText(p_TextKey)
            End Function
        End Class

    End Class

End Namespace
