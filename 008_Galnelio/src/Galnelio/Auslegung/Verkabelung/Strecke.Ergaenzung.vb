' Maps the Strecke's public properties onto the IStrecke and IKabel members through private
' explicit implementations. Code that holds the interface therefore reads and writes the same
' fields as code that holds the class. Most members only forward. The length converts between the
' interface's Double and the class's Decimal, and the cross-section is taken from the attached
' cable.
Imports Galnelio.Interface.Elektrik

Namespace Galnelio.Auslegung.Verkabelung

    ''' <summary>
    ''' Die Strecke als IStrecke: die Streckenlisten (StreckeList.addStrecke) nehmen IStrecke, und die
    ''' Standardverkabelung (ModPVscout.53) legt dort Strecken ab.
    ''' </summary>
    Partial Public Class Strecke
        Implements IStrecke

        ''' <summary>
        ''' Returns the separate cable object held in Kabel, not the Strecke itself.
        ''' </summary>
        Private Property IStrecke_Kabel As IKabel Implements IStrecke.Kabel
            Get
                Return Kabel
            End Get
            Set(value As IKabel)
                Kabel = value
            End Set
        End Property

        Private Property IStrecke_EinfacheLaenge_m As Double Implements IStrecke.EinfacheLaenge_m
            Get
                ' A Decimal like 12.5 converts exactly; very long fractions may lose digits as
                ' Double.
                Return CDbl(EinfacheLaenge_m)
            End Get
            Set(value As Double)
                ' CDec throws an OverflowException for NaN, infinity or a Double beyond the
                ' Decimal range.
                EinfacheLaenge_m = CDec(value)
            End Set
        End Property

        Private Property IStrecke_Anzahl As Integer Implements IStrecke.Anzahl
            Get
                Return Anzahl
            End Get
            Set(value As Integer)
                Anzahl = value
            End Set
        End Property

        Private Property IKabel_Anschluss As Galnelio.Typ.Anschluss Implements IKabel.Anschluss
            Get
                Return Anschluss
            End Get
            Set(value As Galnelio.Typ.Anschluss)
                Anschluss = value
            End Set
        End Property

        Private Property IKabel_Stecker As Galnelio.Typ.Stecker Implements IKabel.Stecker
            Get
                Return Stecker
            End Get
            Set(value As Galnelio.Typ.Stecker)
                Stecker = value
            End Set
        End Property

        Private Property IKabel_StreckenTyp As Galnelio.Typ.Strecke Implements IKabel.StreckenTyp
            Get
                Return StreckenTyp
            End Get
            Set(value As Galnelio.Typ.Strecke)
                StreckenTyp = value
            End Set
        End Property

        ''' <summary>
        ''' Has no setter; through getQuerschnitt it gives 0 when no cable is set.
        ''' </summary>
        Private ReadOnly Property IKabel_Nennquerschnitt_mm2 As Decimal Implements IKabel.Nennquerschnitt_mm2
            Get
                Return getQuerschnitt()
            End Get
        End Property

        ''' <summary>
        ''' Returns this same instance, not a copy, so changes made through the result change this
        ''' Strecke.
        ''' </summary>
        Private Function IStrecke_KonvertiereZuIStrecke() As Strecke Implements IStrecke.KonvertiereZuIStrecke
            Return Me
        End Function

        ''' <summary>
        ''' GetType gives the runtime type, so a derived class reports its own type.
        ''' </summary>
        Private Function IStrecke_gettyp() As System.Type Implements IStrecke.gettyp
            Return Me.GetType
        End Function

    End Class

End Namespace
