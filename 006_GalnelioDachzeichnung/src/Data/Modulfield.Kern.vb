Namespace Data

Partial Class Modulfield

    ''' <summary>Die Modulgröße des Felds in mm (ModulAbmessungen_mm), wie Projekt.2 sie beim Lesen älterer Dateien setzt.</summary>
    Public Property ModulGroesse As System.Drawing.Size
        Get
            Return Me.ModulAbmessungen_mm
        End Get
        Set(ByVal value As System.Drawing.Size)
            Me.ModulAbmessungen_mm = value
        End Set
    End Property

    ' Written from its caller (Projekt.2): the module size in mm that the mounting system gives the field, held; Size.Empty until set.
    Public Property GestellModulGroesse As System.Drawing.Size

    ''' <summary>Die Größe des Felds in mm (Breite, Höhe).</summary>
    Public ReadOnly Property Groesse As System.Drawing.Size
        Get
            Return New System.Drawing.Size(CInt(Me.Width_m * 1000), CInt(Me.Height_m * 1000))
        End Get
    End Property

End Class

End Namespace
