Imports Galnelio.Interface.Elektrik

Namespace Galnelio

    Partial Public Class Verkabelung

        ''' <summary>
        ''' Die Kabelstrecken der Modulverteiler, wie der Ausdruck der Auslegung sie liest (von ihm her
        ''' geschrieben): die Strecken der Verkabelung, die an einem Punkt (Modulverteiler) beginnen.
        ''' </summary>
        Public Class ModulverteilerKabelStrecken
            Private ReadOnly m_Verkabelung As Verkabelung
            Public Sub New(ByVal p_Verkabelung As Verkabelung)
                m_Verkabelung = p_Verkabelung
            End Sub
            ''' <summary>Die Strecken, die am Punkt p_Start beginnen (leer, wenn es keine gibt).</summary>
            Public Function getStrecke(ByVal p_Start As Galnelio.Typ.PerepherieIndex) As IStrecke()
                If m_Verkabelung.KabelStreckeListeArr Is Nothing OrElse p_Start Is Nothing Then Return New IStrecke() {}
                Dim liste As Global.Datentypen.KabelStreckeListe = m_Verkabelung.KabelStreckeListeArr.getKabelStreckenMitStartIndex(p_Start.getWert)
                If liste Is Nothing OrElse liste.getKabelStreckenListen() Is Nothing Then Return New IStrecke() {}
                Return liste.getKabelStreckenListen()
            End Function
            ''' <summary>Die Strecken, die an dem Punkt mit dem Namen p_Start (PerepherieIndex.MV1.ToString() ...) beginnen, wie getStrecke.</summary>
            Public Function GibStrecken(ByVal p_Start As String) As List(Of IStrecke)
                Return New List(Of IStrecke)(getStrecke(New Galnelio.Typ.PerepherieIndex(p_Start)))
            End Function
        End Class

        Public ReadOnly Property ModulverteilerKabelStrecke As ModulverteilerKabelStrecken
            Get
                Return New ModulverteilerKabelStrecken(Me)
            End Get
        End Property

    End Class

End Namespace
