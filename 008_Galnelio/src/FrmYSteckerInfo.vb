' Shows the manufacturer, type, cross-section limits and connector type of the Y-connector plug of
' a given Verschaltung; init fills the labels after construction.
Imports Galnelio.Auslegung
Imports Galnelio.Typ


Public Class FrmYSteckerInfo
    Inherits FrmBase

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

    End Sub


    ''' <summary>
    ''' <para>Änderungshistorie:</para>
    ''' <para>[13.07.2016] initialisieren</para>
    ''' </summary>
    Public Overloads Sub init(ByVal V As Verschaltung)

        With V.StufeYStecker1.YSteckerStecker
            Me.labYSTherstellerWert.Text = .Hersteller
            ' Cuts the last five characters off getBeschreibung1, so a description shorter than
            ' five characters makes Substring throw.
            Me.labYSTtypWert.Text = .getBeschreibung1.Substring(0, .getBeschreibung1.Length - 5)

            Me.labMaxQuerschnitt.TextKeyValue = .maxQuerschnitt_qmm
            Me.labMinQuerschnitt.TextKeyValue = .minQuerschnitt_qmm

            ' Looks up the connector type's name in the Anschluss.getAnschlusstypen collection,
            ' keyed by the plug's AnschlussTyp.
            Me.labDCAnschlussTyp.TextKeyValue = Anschluss.getAnschlusstypen.Item(V.StufeYStecker1.YSteckerStecker.AnschlussTyp).name

        End With

    End Sub
End Class
