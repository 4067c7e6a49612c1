' Supplies main-roof and site values in ready-to-use units: roof sizes in metres, module
' temperature limits, and maximum and minimum design ratios. Each getter returns a fallback when
' the project, roof or site is missing. The temperature and ratio getters check the project's
' manual flags first and only otherwise call the site-based functions. Those site functions
' substitute fixed temperatures when the site's maximum and minimum are equal. The ratio functions
' open a site data stream on each call and close it in a Finally block. Every function reads the
' shared g_projekt state and getHauptdach().
Partial Public Module ModPVscout

    ''' <summary>
    ''' Returns False when the project, roof or ListeDachobjekte is missing, before any flat-roof
    ''' check. Any entry in ListeDachobjekte gives True. On a flat roof, PV modules also count,
    ''' whether stored on the roof or still in the drawing of the active module.
    ''' </summary>
    Public Function getStoerobjekteVorhanden() As Boolean
        If g_projekt Is Nothing Then Return False
        If getHauptdach() Is Nothing Then Return False
        If getHauptdach().ListeDachobjekte Is Nothing Then Return False

        Dim vorhanden As Boolean = False
        If getHauptdach().ListeDachobjekte IsNot Nothing AndAlso getHauptdach().ListeDachobjekte.Count > 0 Then
            vorhanden = True
        ElseIf getHauptdach().Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
            ' Stored modules are checked first; failing that, the AndAlso chain stops at the first
            ' failed step, so an active module that is not a UserDachZeichnung, or has no drawing,
            ' gives False.
            If getHauptdach().ListePVModule IsNot Nothing AndAlso getHauptdach().ListePVModule.Count > 0 Then
                vorhanden = True
            ElseIf g_dlgMain.AktivesModul IsNot Nothing _
                AndAlso TypeOf g_dlgMain.AktivesModul Is GUI.PVGenerator.UserDachZeichnung _
                AndAlso DirectCast(g_dlgMain.AktivesModul, GUI.PVGenerator.UserDachZeichnung).Zeichnung IsNot Nothing _
                AndAlso DirectCast(g_dlgMain.AktivesModul, GUI.PVGenerator.UserDachZeichnung).Zeichnung.RoofElemente.ListePVModule IsNot Nothing _
                AndAlso DirectCast(g_dlgMain.AktivesModul, GUI.PVGenerator.UserDachZeichnung).Zeichnung.RoofElemente.ListePVModule.Count > 0 Then
                vorhanden = True
            End If
        End If

        Return vorhanden
    End Function

    ''' <summary>
    ''' Returns 0 without a project or roof; the roof pitch is passed through CDec without a unit
    ''' change.
    ''' </summary>
    Public Function getHauptdachDachneigung_grad() As Decimal
        If g_projekt Is Nothing Then Return 0
        If getHauptdach() Is Nothing Then Return 0
        Return CDec(getHauptdach().Dachneigung)
    End Function

    Public Function getHauptdachFirst_m() As Decimal
        If g_projekt Is Nothing Then Return 0
        If getHauptdach() Is Nothing Then Return 0
        ' Firstlaenge is divided by the Double 1000.0 before CDec, so 12500 gives 12.5.
        Return CDec(getHauptdach().Firstlaenge / 1000.0)
    End Function

    Public Function getHauptdachBreite_m() As Decimal
        If g_projekt Is Nothing Then Return 0
        If getHauptdach() Is Nothing Then Return 0
        ' Decimal division from millimetres, so Breite 8400 gives 8.4.
        Return getHauptdach().Breite / 1000D
    End Function

    Public Function getHauptdachTiefe_m() As Decimal
        If g_projekt Is Nothing Then Return 0
        If getHauptdach() Is Nothing Then Return 0
        Return getHauptdach().Tiefe / 1000D
    End Function

    Public Function getStandortMaxTemperaturModul_grad() As Decimal
        If g_projekt IsNot Nothing AndAlso g_projekt.Standort IsNot Nothing Then
            ' Equal maximum and minimum are treated as unusable site data, so for example 25 and
            ' 25 yield the fixed 70.
            If g_projekt.Standort.MaxTemperatur = g_projekt.Standort.MinTemperatur Then
                Return 70
            End If
            Return CDec(g_projekt.Standort.MaxTemperatur)
        End If
        ' With no project or site this returns 0, not the 70 default.
        Return 0
    End Function

    Public Function getStandortMinTemperaturModul_grad() As Decimal
        If g_projekt IsNot Nothing AndAlso g_projekt.Standort IsNot Nothing Then
            ' The same equality test yields -10 for the minimum.
            If g_projekt.Standort.MaxTemperatur = g_projekt.Standort.MinTemperatur Then
                Return -10
            End If
            Return CDec(g_projekt.Standort.MinTemperatur)
        End If
        Return 0
    End Function

    Public Function getMaxTemperaturModul_grad() As Decimal
        If g_projekt IsNot Nothing Then
            If g_projekt.TemperaturenManuell Then
                ' Decimal.MinValue marks the manual value as unset, in which case 70 is returned.
                If g_projekt.MaxTemperaturModul_grad <> Decimal.MinValue Then
                    Return g_projekt.MaxTemperaturModul_grad
                End If
                Return 70
            End If
            Return getStandortMaxTemperaturModul_grad()
        End If
        ' Without a project the site getter's guard makes this return 0.
        Return getStandortMaxTemperaturModul_grad()
    End Function

    Public Function getMinTemperaturModulUoc_grad() As Decimal
        If g_projekt IsNot Nothing Then
            If g_projekt.TemperaturenManuell Then
                If g_projekt.MinTemperaturModulUoc_grad <> Decimal.MinValue Then
                    Return g_projekt.MinTemperaturModulUoc_grad
                End If
                Return -10
            End If
            ' A site with equal temperatures already gives -10 versus 70, which differ. This test
            ' therefore catches a missing site, where both getters return 0 and -10 is returned
            ' instead.
            If getStandortMinTemperaturModul_grad() <> getStandortMaxTemperaturModul_grad() Then
                Return getStandortMinTemperaturModul_grad()
            End If
            Return -10
        End If
        ' Without a project both site getters return 0, so this path always ends at -10.
        If getStandortMinTemperaturModul_grad() <> getStandortMaxTemperaturModul_grad() Then
            Return getStandortMinTemperaturModul_grad()
        End If
        Return -10
    End Function

    Public Function getMinTemperaturModuluMpp_grad() As Decimal
        If g_projekt IsNot Nothing Then
            If g_projekt.TemperaturenManuell Then
                ' Same scheme as the Uoc getter, but with 17 as the default for an unset manual
                ' value or missing site data.
                If g_projekt.MinTemperaturModulUmpp_grad <> Decimal.MinValue Then
                    Return g_projekt.MinTemperaturModulUmpp_grad
                End If
                Return 17
            End If
            ' For example, a site minimum of 5 and maximum of 35 returns 5.
            If getStandortMinTemperaturModul_grad() <> getStandortMaxTemperaturModul_grad() Then
                Return getStandortMinTemperaturModul_grad()
            End If
            Return 17
        End If
        If getStandortMinTemperaturModul_grad() <> getStandortMaxTemperaturModul_grad() Then
            Return getStandortMinTemperaturModul_grad()
        End If
        Return 17
    End Function

    Public Function getStandortMaxAuslegungsverhaeltnis_prozent() As Decimal
        Dim reader As System.IO.StreamReader = Nothing
        Dim ergebnis As Decimal

        If g_projekt Is Nothing OrElse g_projekt.Standort Is Nothing Then Return 0

        ' The reader is created before Try, so an exception from getKlartextStream or the
        ' constructor skips Finally; once created, the reader is always closed.
        reader = New System.IO.StreamReader(getKlartextStream(getDatenbankVerzeichnis(), g_projekt.Standort.Datenbank, g_projekt.Standort.Datensatz))
        Try
            ' Without a main roof, ergebnis keeps its default 0. Otherwise the site method reads
            ' the stream with the azimuth from getAzimut(False) and the roof's Modulneigung.
            If getHauptdach() IsNot Nothing Then
                ergebnis = CDec(g_projekt.Standort.getMaxAuslegungsverhaeltnis(reader, getHauptdach().getAzimut(False), getHauptdach().Modulneigung))
            End If
        Finally
            If reader IsNot Nothing Then
                reader.Close()
            End If
        End Try

        Return ergebnis
    End Function

    Public Function getStandortMinAuslegungsverhaeltnis_prozent() As Decimal
        Dim reader As System.IO.StreamReader = Nothing
        Dim ergebnis As Decimal

        If g_projekt Is Nothing OrElse g_projekt.Standort Is Nothing Then Return 0

        reader = New System.IO.StreamReader(getKlartextStream(getDatenbankVerzeichnis(), g_projekt.Standort.Datenbank, g_projekt.Standort.Datensatz))
        Try
            If getHauptdach() IsNot Nothing Then
                ergebnis = CDec(g_projekt.Standort.getMinAuslegungsverhaeltnis(reader, getHauptdach().getAzimut(False), getHauptdach().Modulneigung))
            End If
        Finally
            If reader IsNot Nothing Then
                reader.Close()
            End If
        End Try

        Return ergebnis
    End Function

    Public Function getMaxAuslegungsverhaeltnis_prozent() As Decimal
        If g_projekt IsNot Nothing Then
            If g_projekt.AuslegungsverhaeltnisManuell Then
                ' In manual mode the stored project value is returned directly, with no
                ' Decimal.MinValue check.
                Return g_projekt.MaxAuslegungsverhaeltnis_prozent
            End If
            Return getStandortMaxAuslegungsverhaeltnis_prozent()
        End If
        ' Without a project the site function's guard returns 0, without opening a stream.
        Return getStandortMaxAuslegungsverhaeltnis_prozent()
    End Function

    Public Function getMinAuslegungsverhaeltnis_prozent() As Decimal
        If g_projekt IsNot Nothing Then
            If g_projekt.AuslegungsverhaeltnisManuell Then
                ' Mirrors the maximum getter: the manual value is returned directly, otherwise the
                ' site value is used.
                Return g_projekt.MinAuslegungsverhaeltnis_prozent
            End If
            Return getStandortMinAuslegungsverhaeltnis_prozent()
        End If
        Return getStandortMinAuslegungsverhaeltnis_prozent()
    End Function

End Module
