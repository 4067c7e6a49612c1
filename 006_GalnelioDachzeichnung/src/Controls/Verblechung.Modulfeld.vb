Imports System.Drawing

Namespace Controls
    ' Written from the makers' module fields (008 Welvotia/Modulfeld/): the sheet's area in cm,
    ' which they test for overlap with other sheets.
    Partial Class Verblechung
        Public ReadOnly Property Flaeche As RectangleF
            Get
                Return New RectangleF(Me.positionInCM, Me.SizeVerblechung_cm)
            End Get
        End Property
    End Class
End Namespace
