Namespace Galnelio

    Partial Public Class Settings

        ''' <summary>
        ''' Geschrieben nach den Aufrufern (GUI/ACAnschlussplan/UserACAnschlussplan.11.vb): die
        ''' Einstellungen des AC-Anschlussplans.
        ''' </summary>
        Public Class AnschlussplanEinstellungen
            ''' <summary>Richtwert des Spannungsabfalls in Prozent; 3 %, wie Galnelio/ACAnschlussPlan/Item.vb ihn nennt ("normalerweise kleiner als 3%").</summary>
            Public Property RichtwertAbfall As Decimal = 3D
        End Class

        Private ReadOnly m_Anschlussplan As New AnschlussplanEinstellungen

        Public ReadOnly Property getAnschlussplan As AnschlussplanEinstellungen
            Get
                Return m_Anschlussplan
            End Get
        End Property

    End Class

End Namespace
