Imports WirtschaftlichkeitKondition = Galnelio.Wirtschaftlichkeit.Konverter.Kreditkondition
Imports WirtschaftlichkeitVariante = Galnelio.Wirtschaftlichkeit.Konverter.Variante

''' <summary>
''' Der Kreditkonditionen-Editor des Hauptfensters mit der Liste der Konditionen, die er bearbeitet,
''' und den Konditionen und Varianten, die Kredite des Projekts benutzen (die er nicht löschen lässt).
''' </summary>
Partial Public Class FrmKreditkonditionen

    Public Sub New(ByVal p_Parent As System.Windows.Forms.Form, ByVal p_KonditionenBenutzt As List(Of WirtschaftlichkeitKondition),
                   ByVal p_VariantenBenutzt As List(Of WirtschaftlichkeitVariante), ByVal p_Konditionen As List(Of WirtschaftlichkeitKondition))
        MyBase.New(p_Parent, String.Empty)
        InitializeComponent()
        VerbindeSteuerelemente(p_Parent)
        m_listKonditionenBenutzt = p_KonditionenBenutzt
        m_listVariantenBenutzt = p_VariantenBenutzt
        m_listeKonditionen = p_Konditionen
    End Sub

End Class
