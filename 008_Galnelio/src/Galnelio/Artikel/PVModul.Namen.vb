Namespace Galnelio.Artikel

    ''' <summary>
    ''' Die Werte des PV-Moduls unter den Namen, unter denen ModPVscout und der GarleRen-Modulimport
    ''' sie lesen und setzen.
    ''' </summary>
    Partial Public Class PVModul

        ''' <summary>Art des DC-Anschlusses (Anschluss).</summary>
        Public ReadOnly Property TypDCAnschluss As Galnelio.Typ.Anschluss
            Get
                Return Me.Anschluss
            End Get
        End Property

        ''' <summary>Leistung im MPP in Watt (Pmpp_W).</summary>
        Public Property PMax_W As Decimal
            Get
                Return Me.Pmpp_W
            End Get
            Set(ByVal value As Decimal)
                Me.Pmpp_W = value
            End Set
        End Property

        Public Function getLeistung() As Decimal
            Return Me.Pmpp_W
        End Function

        Public Function getHersteller() As String
            Return Me.Hersteller
        End Function

        ''' <summary>Auf dem Dach montierbar (die Auswahl "aufdachfähig" der PV-Modul-Maske, FrmPVModule.getBenutzerPVModul).</summary>
        Public Property Aufdachfaehig As Boolean

        ''' <summary>
        ''' Übernimmt vom Modul p_PVModul jede öffentliche Eigenschaft, die dieses Modul nicht gesetzt hat (Nothing, 0,
        ''' False): die PV-Modul-Maske (FrmPVModule.buSave_Click) setzt nur die Werte, die sie zeigt; das Übrige des
        ''' bearbeiteten Moduls bleibt so erhalten.
        ''' </summary>
        Public Sub setAllProperties(ByVal p_PVModul As PVModul)
            If p_PVModul Is Nothing Then Exit Sub
            For Each l_Eigenschaft As System.Reflection.PropertyInfo In GetType(PVModul).GetProperties()
                If l_Eigenschaft.GetGetMethod() Is Nothing OrElse l_Eigenschaft.GetSetMethod() Is Nothing OrElse l_Eigenschaft.GetIndexParameters().Length > 0 Then Continue For
                Dim l_Leer As Object = If(l_Eigenschaft.PropertyType.IsValueType, Activator.CreateInstance(l_Eigenschaft.PropertyType), Nothing)
                If Object.Equals(l_Eigenschaft.GetValue(Me, Nothing), l_Leer) Then l_Eigenschaft.SetValue(Me, l_Eigenschaft.GetValue(p_PVModul, Nothing), Nothing)
            Next
        End Sub

    End Class

End Namespace
