Namespace Controls
    ' Members the makers' module fields (008 */Modulfeld/) read and set on a fastening point;
    ' written from those callers, held values.
    Partial Class RafterPoint
        ' A point a field always sets (e.g. along a field's ground rails) is a selected fastening.
        Public Property checkAlways As Boolean
            Get
                Return Me.Selected
            End Get
            Set(ByVal value As Boolean)
                Me.Selected = value
            End Set
        End Property
        ' Direction of the rail the point fastens (the fields match it with Rail.istHorizontal).
        Public Property istHorizontal As Boolean
        ' A point counts as a fastening until a field marks it invalid.
        Public Property BefestigungspunktGueltig As Boolean = True
        ' Ob der Punkt ein Modul befestigt (008 UserDachZeichnung zählt diese Punkte als Punkte der
        ' Modulbefestigung in die Bedarfsliste): nein, bis ein Feld ihn so markiert.
        Public Property isModulPort As Boolean
    End Class
End Namespace
