Namespace Data

    ''' <summary>
    ''' Maße, Neigung und Ausrichtung des Dachs unter den Namen, unter denen die Getter des
    ''' Hauptdachs (ModPVscout) sie lesen.
    ''' </summary>
    Partial Class Dachzeichnung

        ''' <summary>Das Gestellsystem (die Berechnung), das auf dem Dach liegt (Gestellsystem).</summary>
        Public ReadOnly Property Gestell As Galnelio.Interface.Gestellsystem.IGestellsystem
            Get
                Return Me.Gestellsystem
            End Get
        End Property

        ''' <summary>Die Dachneigung in Grad (DachNeigung_grad).</summary>
        Public ReadOnly Property Dachneigung As Integer
            Get
                Return Me.DachNeigung_grad
            End Get
        End Property

        ''' <summary>Die Länge des Firsts in Millimetern: die Breite der Dachfläche.</summary>
        Public ReadOnly Property Firstlaenge As Decimal
            Get
                Return Me.dachBreite_mm
            End Get
        End Property

        ''' <summary>Breite und Tiefe der Dachfläche in Millimetern.</summary>
        Public ReadOnly Property Breite As Decimal
            Get
                Return Me.dachBreite_mm
            End Get
        End Property

        Public ReadOnly Property Tiefe As Decimal
            Get
                Return Me.dachTiefe_mm
            End Get
        End Property

        ''' <summary>Die Neigung der Module gegen die Waagrechte: Dach- und Modulneigung zusammen.</summary>
        Public ReadOnly Property Modulneigung As Integer
            Get
                Return Me.getModulNeigung_grad(False)
            End Get
        End Property

        ''' <summary>
        ''' Der Azimut in Grad: die Ausrichtung des Dachs, oder (p_NurModulAusrichtung) die der
        ''' Module auf ihm.
        ''' </summary>
        Public Function getAzimut(ByVal p_NurModulAusrichtung As Boolean) As Integer
            If p_NurModulAusrichtung Then
                Return Me.getModulAusrichtung()
            End If
            Return Me.Ausrichtung_grad
        End Function

    End Class

End Namespace
