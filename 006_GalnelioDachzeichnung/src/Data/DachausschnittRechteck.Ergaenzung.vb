' Adds two constructors to the rectangular roof cutout: an empty one, and a copy constructor that
' passes the source to the base class and then takes over its width and depth.
Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class DachausschnittRechteck

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_DachausschnittRechteck As DachausschnittRechteck)
        MyBase.New(p_DachausschnittRechteck)
        m_a_Breite_m = p_DachausschnittRechteck.m_a_Breite_m
        m_b_Tiefe_m = p_DachausschnittRechteck.m_b_Tiefe_m
    End Sub

    Public Property conD_a_Breite_m As String

    Public Property conD_b_Tiefe_m As String

End Class

End Namespace
