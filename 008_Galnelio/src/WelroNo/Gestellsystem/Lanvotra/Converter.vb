Namespace PVscout.Gestellsystem.Lanvotra.Converter
    ''' <summary>
    ''' Aus den Aufrufern geschrieben (BasisGestellLanvotra.ReadXml): die Dezimaltrennzeichen, zwischen denen
    ''' die im XML gespeicherten Lastwerte umgesetzt werden (XML schreibt den Punkt, die Anzeige das der Kultur).
    ''' </summary>
    Public NotInheritable Class Converter
        Public Const c_Decimal_Separator_Xml As String = "."
        Public Shared ReadOnly Property c_Decimal_Separator_Local As String
            Get
                Return System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
            End Get
        End Property
    End Class
End Namespace
