Namespace Galnelio.Auslegung.Verkabelung

    Partial Public Class Data

        ' Geschrieben nach den Aufrufern (GUI/Auslegung/UserVerkabelungitem.6/.7.vb): die Strecken
        ' der Verkabelung nach ihren Stationen.

        ''' <summary>Die Strecken aller Streckenlisten, die an der Station p_Station beginnen oder enden.</summary>
        Public Function getStrecken(ByVal p_Station As Galnelio.Typ.PerepherieIndex) As List(Of Strecke)
            Dim result As New List(Of Strecke)
            If KabelStreckeListeArr Is Nothing OrElse p_Station Is Nothing Then Return result
            For Each liste As StreckeList In KabelStreckeListeArr.StreckeListen
                If liste Is Nothing Then Continue For
                If liste.StartIndex <> p_Station.getWert() AndAlso liste.EndIndex <> p_Station.getWert() Then Continue For
                For Each s As Galnelio.Interface.Elektrik.IStrecke In liste.Strecken
                    If s IsNot Nothing Then result.Add(s.KonvertiereZuIStrecke())
                Next
            Next
            Return result
        End Function

        ''' <summary>Die Strecken aller Streckenlisten, die zur Station p_Station hin führen.</summary>
        Public Function getStreckenZuHM(ByVal p_Station As Galnelio.Typ.PerepherieIndex) As List(Of Strecke)
            Dim result As New List(Of Strecke)
            If KabelStreckeListeArr Is Nothing OrElse p_Station Is Nothing Then Return result
            For Each liste As StreckeList In KabelStreckeListeArr.StreckeListen
                If liste Is Nothing OrElse liste.EndIndex <> p_Station.getWert() Then Continue For
                For Each s As Galnelio.Interface.Elektrik.IStrecke In liste.Strecken
                    If s IsNot Nothing Then result.Add(s.KonvertiereZuIStrecke())
                Next
            Next
            Return result
        End Function

        ''' <summary>Die Peripherie (die Stationen mit ihren Strecken) ist diese Verkabelung.</summary>
        Public ReadOnly Property Peripherie As Data
            Get
                Return Me
            End Get
        End Property

        ''' <summary>Die Strecken zu den PV-Modulen.</summary>
        Public ReadOnly Property Strecken As Strecke()
            Get
                Return getStrecken(Galnelio.Typ.PerepherieIndex.PV).ToArray()
            End Get
        End Property

        ''' <summary>Die p_Index-te Strecke zu den PV-Modulen (Nothing außerhalb).</summary>
        Public Function getStreckenZuPV(ByVal p_Index As Integer) As Strecke
            Dim alle As Strecke() = Strecken
            If p_Index < 0 OrElse p_Index >= alle.Length Then Return Nothing
            Return alle(p_Index)
        End Function

    End Class

    Partial Public Class StreckeList

        ''' <summary>
        ''' Aus dem Aufrufer (Projekt.10, calcbuchsenundSteckerAlvavel) geschrieben: der Nennquerschnitt der Kabel
        ''' der Liste in ganzen mm² (der größte ihrer Strecken; 0 ohne Kabel).
        ''' </summary>
        Public ReadOnly Property Nennquerschnitt As Integer
            Get
                Dim querschnitt As Decimal = 0D
                For Each strecke As Galnelio.Interface.Elektrik.IStrecke In Strecken
                    If strecke IsNot Nothing AndAlso strecke.Kabel IsNot Nothing Then querschnitt = Math.Max(querschnitt, strecke.Kabel.Nennquerschnitt_mm2)
                Next
                Return CInt(querschnitt)
            End Get
        End Property

        ''' <summary>
        ''' Geschrieben nach den Aufrufern (GUI/Auslegung/UserVerkabelungitem.5.vb): die Strecken der
        ''' Liste, wenn sie an der Station des Namens p_Typ beginnt, sonst Nothing.
        ''' </summary>
        Public Function getObjekteNachTyp(ByVal p_Typ As String) As List(Of Galnelio.Interface.Elektrik.IStrecke)
            If Von Is Nothing OrElse Von.ToString() <> p_Typ Then Return Nothing
            Return Strecken
        End Function

        ''' <summary>Die Strecken (Kabel) der Liste als Feld.</summary>
        Public ReadOnly Property Kabel As Galnelio.Interface.Elektrik.IStrecke()
            Get
                Return Strecken.ToArray()
            End Get
        End Property

    End Class

End Namespace

Namespace Galnelio.Auslegung.Stufe

    Partial Public Class Base
        ' Geschrieben nach den Aufrufern (GUI/Auslegung/UserVerkabelungitem.6.vb): die Zahl der
        ' Stränge an der Stufe, die die Verkabelung beschriftet; gesetzt von der Auslegung.
        Public Property StrangAnzahl As Integer
    End Class

    Partial Public Class Modulverteiler
        ' Geschrieben nach den Aufrufern (GUI/Auslegung/UserVerkabelungitem.5.vb): der Verlauf der
        ' Strecken ab dem Verteiler.
        Public Property Verlauf As Galnelio.Auslegung.Verkabelung.StreckeList

        Public Function getVerlauf() As Galnelio.Auslegung.Verkabelung.StreckeList
            Return Verlauf
        End Function
    End Class

    Partial Public Class YStecker
        ' Geschrieben nach den Aufrufern (GUI/Auslegung/UserVerkabelungitem.6.vb): die Verkabelung
        ' am Y-Stecker.
        Public Property Verkabelung As Galnelio.Auslegung.Verkabelung.Data
    End Class

End Namespace

Namespace Galnelio.Auslegung

    Partial Public Class Verschaltung

        ' Die Stufen und Strecken unter den Namen, unter denen die Verkabelungszeile
        ' (GUI/Auslegung/UserVerkabelungitem.5-8.vb) sie liest.

        Public Function getMV1() As Galnelio.Auslegung.Stufe.Modulverteiler
            Return MV1
        End Function

        Public ReadOnly Property invPosMV1 As Galnelio.Auslegung.Stufe.Modulverteiler
            Get
                Return MV1
            End Get
        End Property

        Public ReadOnly Property invPosDC As Galnelio.Auslegung.Stufe.Freischalter
            Get
                Return DCF
            End Get
        End Property

        Public ReadOnly Property invPosYStecker As Galnelio.Auslegung.Stufe.YStecker
            Get
                Return YStecker
            End Get
        End Property

        ''' <summary>Die Verkabelung zu den PV-Modulen.</summary>
        Public ReadOnly Property PVVerkabelung As Galnelio.Auslegung.Verkabelung.Data
            Get
                Return Verkabelung
            End Get
        End Property

        ''' <summary>Die Streckenliste vom zweiten Modulverteiler zu den Modulen (Nothing ohne sie).</summary>
        Public ReadOnly Property KabelMV2zuPV As Galnelio.Auslegung.Verkabelung.StreckeList
            Get
                If Verkabelung Is Nothing OrElse Verkabelung.KabelStreckeListeArr Is Nothing Then Return Nothing
                For Each liste As Galnelio.Auslegung.Verkabelung.StreckeList In Verkabelung.KabelStreckeListeArr.StreckeListen
                    If liste IsNot Nothing AndAlso liste.StartIndex = Galnelio.Typ.PerepherieIndex.MV2.getWert() AndAlso liste.EndIndex = Galnelio.Typ.PerepherieIndex.PV.getWert() Then Return liste
                Next
                Return Nothing
            End Get
        End Property

    End Class

End Namespace
