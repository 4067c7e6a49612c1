Namespace Galnelio.Controls

    ''' <summary>
    ''' Die Namen, unter denen die Module die Positionseingabe füllen; jeder führt auf das Steuerelement
    ''' bzw. die Eigenschaft, die sie dafür hat.
    ''' </summary>
    Partial Class PVObjektPosition

        ''' <summary>Was gerade positioniert wird, wie Modus.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property ActivePVObjektPosition As PVObjektPositionModus
            Get
                Return Me.Modus
            End Get
            Set(ByVal value As PVObjektPositionModus)
                Me.Modus = value
            End Set
        End Property

        ''' <summary>Die Überschrift (Bezeichnung des Objekts), wie labTitle.</summary>
        Public ReadOnly Property lblBezeichnung As LabelLanguage
            Get
                Return Me.labTitle
            End Get
        End Property

        ''' <summary>Das Feld der x-Position, wie labX.</summary>
        Public ReadOnly Property PVobjektposition_x As TextBoxDescValueUnitLanguage
            Get
                Return Me.labX
            End Get
        End Property

        ''' <summary>Das Feld der y-Position, wie labY.</summary>
        Public ReadOnly Property PVobjektposition_y As TextBoxDescValueUnitLanguage
            Get
                Return Me.labY
            End Get
        End Property

        ''' <summary>Der Knopf, der die eingegebene Position übernimmt, wie buAktualisieren.</summary>
        Public ReadOnly Property btnUebernehmen As ButtonNavLanguage
            Get
                Return Me.buAktualisieren
            End Get
        End Property

        ''' <summary>Das Raster der Dachzeichnung in mm, nach dem die Position eingegeben wird.</summary>
        <System.ComponentModel.Browsable(False)> _
        Public Property Raster_mm As Decimal

    End Class

End Namespace
