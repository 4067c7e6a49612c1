Namespace Minovio.Typ

    ''' <summary>
    '''     Gestellsysteme korrekt abbilden zu können. Diese Klasse soll ausdrücken,
    '''     welche Art der Montage der Plattenhersteller vorsieht.
    '''     Leichte Paneele: Diese zeichnen sich dadurch aus, das die statische Analyse ergibt, das das Gewicht der
    '''     Photovoltaikanlage auf den Dächern eine sehr kleine Veränderung ergibt und somit die Montage so erfolgen kann,
    '''     als würden keine weiteren Lasten wirken.
    '''     Mid Paneele: Diese Paneele haben zwar mehr als nur ein sehr geringes Gewicht. Allerdings ist das Gewicht so gering, das
    '''     es immer noch ausreicht, die Kräfte von Sog und Druck allein zu betrachten. Es scheint eine Überprüfung der Auflast
    '''     nicht notwendig zu sein.
    ''' </summary>
    Public Class Gestellsystem
        Inherits Galnelio.Typ.Gestellsystem

        '' Erstellt ein Gestellsystem mit dem DefaultTextkey
        Public Shared FASSADE_MINOVIO As New Gestellsystem(476350)


#Region "New und Init"
        ''' <summary>
        ''' Wird für das Erzeugen von zunächst existierenden Platzhalterelementen benötigt,
        ''' die Später vom Benutzer möglicherweise geändert werden können, sowie zur Generierung
        ''' von unbekannen Objekten benötigt (Objekte die geladen sind, aber nicht als Bekannt in der aktuellen
        ''' Programmversion bekannt sind). Ursache können z.B. nicht weiterentwickelte Objekte in älteren Programmständen
        ''' oder etwa temporär erzeugte Objekte während eines Entwicklungsprozesses sein.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub


        ''' <summary>
        ''' Wird für die Erzeugung von Objekten benötigt, die auf Grundlage einer Referenz in den Stammdaten zugegriffen wird.
        ''' Die Referenz besteht als Key, der für jedes Produkt eindeutig ist und durch den über einen Dictionary Zugriff auf das
        ''' entsprechende Produkt möglich ist.
        ''' </summary>
        Public Sub New(ByVal p_TextKey As String)

            ' This class adds no fields, so TextKey is the only state its constructors set.
            MyBase.New(p_TextKey)

        End Sub
#End Region

#Region "Cloning"
        ''' <summary>
        ''' Shadows, not Overrides: calling Copy through a Galnelio.Typ.Gestellsystem reference
        ''' runs the base Copy; only Clone is dispatched here.
        ''' </summary>
        Public Shadows Function Copy() As Galnelio.Typ.Gestellsystem
            ' Only TextKey is passed on, and the result is a Minovio.Typ.Gestellsystem.
            Return New Gestellsystem(Me.TextKey)
        End Function

        Public Overrides Function Clone() As Object
            ' Me.Copy binds to the shadowing Copy above, so Clone on any reference to this type
            ' yields the key-only copy.
            Return Me.Copy
        End Function
#End Region

    End Class

End Namespace
