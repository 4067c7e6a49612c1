' Adds to the module field many held properties that keep their default until a caller sets them,
' and alias properties that read and write the field's own members, so several names can share one
' value. Comparison is handed to Equal.
Imports Galnelio.Dachzeichnung.Controls

Namespace Controls

Partial Class ModulField

    Public Property ModulGroesse As System.Drawing.Size

    Public Property IstModulFeld As Boolean

    Public Property Getmiddlepoint_mm As Object

    Public Property IstAlt As Boolean

    Public Property Hakenposition As Object

    Public Property Counter As Integer

    Public Property Orientierung As Object

    Public Property Markiert As Boolean

    Public Property Ausrichtung As Object

    Public Property Wechselrichter As Object

    Public Property StringNummer As Object

    Public Property Farbe As Object

    Public Property Beschriftung As Object

    Public Property Size As Object

    Public Property Hakentyp As Object

    Public Property AnzahlModulX_Horizontal As Integer

    Public Property AnzahlModulY_Vertikal As Integer

    Public Property ModulDistanz_mm As Object

    Public Property ModulTyp As Object

    Public Property IstHochkant As Object

    Public Property AnzahlZeilen As Object

    Public Property AnzahlSpalten As Object

    Public Sub Verschieben(ByVal p1 As Double)
    End Sub

    ''' <summary>
    ''' The result is whatever Equal decides for p_Feld.
    ''' </summary>
    Public Function IstGleich(ByVal p_Feld As ModulField) As Boolean
        Return Me.Equal(p_Feld)
    End Function

    ' Values under the names the drawing uses; they are the item's own.

    Public Property Zeilenanzahl As Integer
        Get
            ' Zeilenanzahl, Reihenanzahl and Reihen all share ModuleUebereinander, so writing 3
            ' through any one makes all three read 3.
            Return Me.ModuleUebereinander
        End Get
        Set(ByVal value As Integer)
            Me.ModuleUebereinander = value
        End Set
    End Property

    Public Property Reihenanzahl As Integer
        Get
            Return Me.ModuleUebereinander
        End Get
        Set(ByVal value As Integer)
            Me.ModuleUebereinander = value
        End Set
    End Property

    Public Property Reihen As Integer
        Get
            Return Me.ModuleUebereinander
        End Get
        Set(ByVal value As Integer)
            Me.ModuleUebereinander = value
        End Set
    End Property

    ''' <summary>
    ''' Spaltenanzahl and Spalten both map to ModuleNebeneinander, which is apart from the rows;
    ''' setting Spalten to 4 leaves Zeilenanzahl unchanged.
    ''' </summary>
    Public Property Spaltenanzahl As Integer
        Get
            Return Me.ModuleNebeneinander
        End Get
        Set(ByVal value As Integer)
            Me.ModuleNebeneinander = value
        End Set
    End Property

    Public Property Spalten As Integer
        Get
            Return Me.ModuleNebeneinander
        End Get
        Set(ByVal value As Integer)
            Me.ModuleNebeneinander = value
        End Set
    End Property

    ''' <summary>
    ''' Bezeichnung is FeldName itself, so a rename under either name shows under both.
    ''' </summary>
    Public Property Bezeichnung As String
        Get
            Return Me.FeldName
        End Get
        Set(ByVal value As String)
            Me.FeldName = value
        End Set
    End Property

    ''' <summary>
    ''' The spacing between modules, in mm, as a Size; reads and writes ModulAbstand_mm directly.
    ''' </summary>
    Public Property Abstand_mm As Size
        Get
            Return Me.ModulAbstand_mm
        End Get
        Set(ByVal value As Size)
            Me.ModulAbstand_mm = value
        End Set
    End Property

End Class

End Namespace
