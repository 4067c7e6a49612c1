Imports System.Drawing
Imports System.Globalization
Imports System.Threading
Imports Galnelio.Standort.Typ
Imports Xunit

Public Class StandortTest

    ''' <summary>
    ''' Die Zonenlisten folgen den Regeln des Landes: Deutschland zählt die Windzonen 1 bis 4,
    ''' Österreich führt die Unterzonen 1A, 1B, 2, 3A, 3B nach ihrer Stelle in der Liste.
    ''' </summary>
    <Fact>
    Public Sub Windlastzonen_DeutschlandUndOesterreich()
        Dim de As Windlastzone() = Windlastzone.getWindlastzonenDE()
        Dim at As Windlastzone() = Windlastzone.getWindlastzonenAT()

        Assert.Equal(5, de.Length)
        Assert.Same(Windlastzone.WLZ_DE_UNBEKANNT, de(0))
        Assert.Same(Windlastzone.WLZ_DE_2, de(2))
        Assert.Equal(2, de(2).getValue())

        Assert.Equal(6, at.Length)
        Assert.Same(Windlastzone.WLZ_AT_UNBEKANNT, at(0))
        ' Zone 2 steht hinter 1A und 1B an dritter Stelle, also Wert 3; 3B ist die fünfte.
        Assert.Same(Windlastzone.WLZ_AT_2, at(3))
        Assert.Equal(3, at(3).getValue())
        Assert.Equal(5, at(5).getValue())
    End Sub

    ''' <summary>
    ''' Gleicher Wert, anderes Land: SLZ_AT_2A hat wie SLZ_DE_1 den Wert 1, ist aber eine andere
    ''' Zone; nur die deutschen Zonen haben einen Referenzwert (Zone 1: 0,65 kN/m²).
    ''' </summary>
    <Fact>
    Public Sub Schneelastzone_DeutscheUndOesterreichischeZoneGleichenWerts()
        Dim alteKultur As CultureInfo = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
        Try
            Assert.Equal(Schneelastzone.SLZ_DE_1.getValue(), Schneelastzone.SLZ_AT_2A.getValue())
            Assert.False(Schneelastzone.SLZ_AT_2A = Schneelastzone.SLZ_DE_1)
            Assert.Equal("Referenzwert: 0.65 kN/m²", Schneelastzone.SLZ_DE_1.getReferenzWert())
            Assert.Equal(String.Empty, Schneelastzone.SLZ_AT_2A.getReferenzWert())
        Finally
            Thread.CurrentThread.CurrentCulture = alteKultur
        End Try
    End Sub

    ''' <summary>
    ''' Die Liste der französischen Schneelastzonen, aus der die Standortseite wählen lässt, hat alle Zonen, die die
    ''' Karte (FrmStandortFR) und der Standort geben (vorher fehlten A2, B2, C2 und E).
    ''' </summary>
    <Fact>
    Public Sub Schneelastzonen_Frankreich()
        Dim erwartet As Schneelastzone() = {Schneelastzone.SLZ_FR_UNBEKANNT, Schneelastzone.SLZ_FR_A1, Schneelastzone.SLZ_FR_A2,
                                            Schneelastzone.SLZ_FR_B1, Schneelastzone.SLZ_FR_B2, Schneelastzone.SLZ_FR_C1,
                                            Schneelastzone.SLZ_FR_C2, Schneelastzone.SLZ_FR_D, Schneelastzone.SLZ_FR_E}
        Dim fr As Schneelastzone() = Schneelastzone.getSchneelastZonenFR()

        Assert.Equal(erwartet.Length, fr.Length)
        For i As Integer = 0 To erwartet.Length - 1
            Assert.Same(erwartet(i), fr(i))
        Next
    End Sub

    ''' <summary>
    ''' Die mittlere Einstrahlungsleistung aus einer Klartextdatei vom Typ 0004 ("Jahr: ...", elf Kopfzeilen, dann die
    ''' Mittelwertzeile mit 15 Neigungsspalten je 10°-Azimutklasse): Azimut 0° liest die Klasse 18, 20° die Klasse 20
    ''' (vorher verknüpfte Or die beiden Quotienten bitweise, der Spaltenindex wurde negativ und das Ergebnis 0).
    ''' </summary>
    <Fact>
    Public Sub Einstrahlungsleistung_Typ0004_nach_Azimut()
        Dim zeilen As New List(Of String) From {"Jahr: 2006"}
        For i As Integer = 1 To 11
            zeilen.Add("Kopfzeile " & i)
        Next
        zeilen.Add(String.Join(";", Enumerable.Range(0, 37 * 15)))
        Dim datei As String = String.Join(vbCrLf, zeilen)

        Assert.Equal(18 * 15 + 5, leseEinstrahlungsleistung(datei, 5, 0))
        Assert.Equal(20 * 15 + 5, leseEinstrahlungsleistung(datei, 5, 20))
    End Sub

    Private Shared Function leseEinstrahlungsleistung(ByVal p_Datei As String, ByVal p_Neigung As Integer, ByVal p_Azimut As Integer) As Integer
        Using reader As New IO.StreamReader(New IO.MemoryStream(System.Text.Encoding.ASCII.GetBytes(p_Datei)))
            Return Galnelio.Standort.Standort.getMittlereEinstrahlungsLeistungInDenOberen10kWhproqm_W_pro_qm(reader, p_Neigung, p_Azimut)
        End Using
    End Function

    ''' <summary>
    ''' Die Suche der Windlastzonenkarten, wenn die Maus in der linken Spalte (0) auf einem Pixel ohne Zonenfarbe
    ''' steht: sie liest keine Spalte -1 und gibt -1 (vorher warf GetPixel, die Maus-Handler fingen es, und es gab
    ''' weder Anzeige noch Zone). Belgien und die Niederlande finden dabei auch die Zone 2 (vorher nur Zone 1).
    ''' </summary>
    <Fact>
    Public Sub Windlastzonenkarten_Suche_am_linken_Rand()
        Dim weiss As Color = Color.FromArgb(255, 255, 255)
        Dim zone2 As Color = Color.FromArgb(200, 10, 10)
        Using bild As New Bitmap(40, 1)
            For x As Integer = 0 To 39
                bild.SetPixel(x, 0, weiss)
            Next
            For Each karte As Type In {GetType(FrmStandort), GetType(FrmStandortAT), GetType(FrmStandortBE), GetType(FrmStandortCH), GetType(FrmStandortES),
                                       GetType(FrmStandortGR), GetType(FrmStandortIT), GetType(FrmStandortLI), GetType(FrmStandortNL), GetType(FrmStandortPL),
                                       GetType(FrmStandortTR), GetType(FrmStandortUK), GetType(FrmStandortSK), GetType(Galnelio.FrmStandortFR)}
                Assert.Equal(-1, sucheWindlastzone(karte, bild, Color.Empty))
            Next

            ' Zone 2 beginnt bei Spalte 5.
            For x As Integer = 5 To 9
                bild.SetPixel(x, 0, zone2)
            Next
            Assert.Equal(2, sucheWindlastzone(GetType(FrmStandortBE), bild, zone2))
            Assert.Equal(2, sucheWindlastzone(GetType(FrmStandortNL), bild, zone2))
        End Using
    End Sub

    ''' <summary>
    ''' sucheBekannteFarbeWindLast der Karte für Spalte 0 von p_Bild; die Zone 2 der Karte hat die Farbe p_Zone2 (leer: keine).
    ''' </summary>
    Private Shared Function sucheWindlastzone(ByVal p_Karte As Type, ByVal p_Bild As Bitmap, ByVal p_Zone2 As Color) As Integer
        Const c_Instanz As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim karte As Object = Runtime.Serialization.FormatterServices.GetUninitializedObject(p_Karte)
        GC.SuppressFinalize(karte)
        Dim feld As Reflection.FieldInfo = p_Karte.GetField("m_WLZ2Color", c_Instanz)
        If feld IsNot Nothing AndAlso Not p_Zone2.IsEmpty Then feld.SetValue(karte, p_Zone2)
        Try
            Return CInt(p_Karte.GetMethod("sucheBekannteFarbeWindLast", c_Instanz).Invoke(karte, New Object() {p_Bild, 0, 0}))
        Catch ex As Reflection.TargetInvocationException
            Throw New Exception(p_Karte.Name & ": " & ex.InnerException.Message, ex.InnerException)
        End Try
    End Function

End Class
