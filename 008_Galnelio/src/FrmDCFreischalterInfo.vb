' Fills a read-only info form about the DC disconnector stage of the given wiring, showing its
' type text, manufacturer, voltage and current limits, maximum string count and DC connector type.
' All values are read once in the constructor from the stage's article and disconnector data.
Imports Galnelio
Imports Galnelio.Artikel
Imports Galnelio.Typ
Imports Galnelio.Sprache
Imports Galnelio.Helper

Public Class FrmDCFreischalterInfo
    Inherits FrmBase

    Public Sub New(ByVal verschaltung As Auslegung.Verschaltung)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.labDCFtypWert.Text = verschaltung.DCFreischalterStufe.Artikel.getBeschreibung1()
        Me.labDCFherstellerWert.Text = verschaltung.DCFreischalterStufe.Artikel.Hersteller

        ' Substring(8, 4) needs at least 12 characters, so shorter descriptions are shown
        ' unchanged.
        If verschaltung.DCFreischalterStufe.Artikel.getBeschreibung1.Length > 12 Then
            If Me.labDCFtypWert.Text.Substring(8, 4) = "VOMA" Then
                ' Example: "ABCDEFGHVOMA1" becomes "ABCDEFGHV Vomazzon" and then gets "VOMA1"
                ' (from index 8 on) appended.
                Me.labDCFtypWert.Text = Me.labDCFtypWert.Text.Substring(0, 9) & " Vomazzon"
                Me.labDCFtypWert.Text = String.Concat(Me.labDCFtypWert.Text, verschaltung.DCFreischalterStufe.Artikel.getBeschreibung1().Remove(0, 8))
            End If
            ' This check sees the text as already rewritten above, so after a VOMA rewrite
            ' characters 8 to 11 read "V Vo" and do not match.
            If Me.labDCFtypWert.Text.Substring(8, 4) = "OPAL" Then
                Me.labDCFtypWert.Text = Me.labDCFtypWert.Text.Substring(0, 9) & " Opalec"
                Me.labDCFtypWert.Text = String.Concat(Me.labDCFtypWert.Text, verschaltung.DCFreischalterStufe.Artikel.getBeschreibung1().Remove(0, 8))
            End If
        End If

        Me.labMaxEingangsspannung.Value = verschaltung.DCFreischalterStufe.Freischalter.UdcMax_V
        Me.labMaxStrangstrom.Value = verschaltung.DCFreischalterStufe.Freischalter.ImaxProStrang_A
        Me.labMaxGesamtStrom.Value = verschaltung.DCFreischalterStufe.Freischalter.ImaxGesamt_A
        Me.labStranganzahl.Value = verschaltung.DCFreischalterStufe.Freischalter.StranganzahlMax_Eingang

        ' Compares each known connector type with the disconnector's own and shows the first
        ' match's text.
        For Each anschlusstyp As Typ.Base In Anschluss.getItems()
            If Typ.Base.Equals(anschlusstyp, verschaltung.DCFreischalterStufe.Freischalter.DCAnschluss) Then
                Me.labDCAnschlussTyp.TextKeyValue = anschlusstyp.ToString
                Exit For
            End If
            Me.labDCAnschlussTyp.Visible = True
        Next

    End Sub

End Class
