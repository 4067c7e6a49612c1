' Draws one inverter layout on this control, with PV, generator, YStecker, DCF, WR and two MV
' links leading to the grid, all in the shared m_Color. It then shows the matching labels and
' resets the mouse handlers on the cabling picture boxes. Drawing always happens; handler wiring
' depends on a flag.
Imports Galnelio

Imports System
Imports System.Drawing

Imports Galnelio.Interface
Imports Galnelio.Interface.GUI
Imports Galnelio.Berechnung
Imports Galnelio.Serialisation
Imports Galnelio.Typ

Imports System.Xml.Serialization
Imports Galnelio.Dachzeichnung
Imports Galnelio.Lizenz
Imports Galnelio.Web
Imports velterex.dto
Imports Galnelio.Interface.Helper
Imports Galnelio.Auslegung



Namespace GUI.Auslegung

    Partial Public Class UserAuslegungItem
        Inherits System.Windows.Forms.UserControl

        ''' <summary>
        ''' With the default p_addhandlerFlag of True, the cabling boxes become clickable again.
        ''' False still clears handlers, so the layout is drawn but the cabling boxes are left
        ''' without handlers.
        ''' </summary>
        Public Overridable Sub zeichneWrMitGeneratorUndDCFUndZweiMVUndYStecker(Optional ByVal p_addhandlerFlag As Boolean = True)
            With Me
                ' Parts and the lines joining them are drawn in path order (PV, generator,
                ' YStecker, DCF, WR, MV). Each call with a True argument draws a connecting line.
                .zeichnePV(m_Color)
                .zeichneGenerator(m_Color)
                .zeichneLeitungGeneratorYStecker(True, m_Color)
                .zeichneYStecker(m_Color)
                .zeichneLeitungYSteckerDCF(True, m_Color)
                .zeichneDCF(m_Color)
                .zeichneLeitungDCFWR(True, m_Color)
                .zeichneWR(m_Color)
                .zeichneLeitungWRMV1(True, m_Color)
                ' There are two MV line segments (WR to MV1, MV1 to MV2) but only one zeichneMV
                ' call.
                .zeichneLeitungMV1MV2(True, m_Color)
                .zeichneMV(m_Color)
                .zeichneNetz()
                .zeichneBeschriftung()

                ' Labels are shown only for the drawn parts; no label is set here for the grid or
                ' captions.
                .lblPV.Visible = True
                .lblGenerator.Visible = True
                .lblYStecker.Visible = True
                .lblDCF.Visible = True
                .lblWR.Visible = True
                .lblMV.Visible = True

                ' This runs whatever the flag is. AddHandler attaches another copy each time it
                ' runs, so clearing first keeps repeated calls from stacking handlers.
                .entferneVerkabelungHandler()

                If p_addhandlerFlag Then
                ' Six picture boxes each get Click, MouseEnter and MouseLeave handlers whose names
                ' match the box.
                AddHandler .pbVerkabelungWR.Click, AddressOf openVerkabelungWR_click
                AddHandler .pbVerkabelungWR.MouseEnter, AddressOf openVerkabelungWR_MouseEnter
                AddHandler .pbVerkabelungWR.MouseLeave, AddressOf openVerkabelungWR_MouseLeave

                AddHandler .pbVerkabelungDCTrennschalter.Click, AddressOf openVerkabelungDCTrennschalter_click
                AddHandler .pbVerkabelungDCTrennschalter.MouseEnter, AddressOf openVerkabelungDCTrennschalter_MouseEnter
                AddHandler .pbVerkabelungDCTrennschalter.MouseLeave, AddressOf openVerkabelungDCTrennschalter_MouseLeave

                AddHandler .pbVerkabelungMV1.Click, AddressOf openVerkabelungMV1_click
                AddHandler .pbVerkabelungMV1.MouseEnter, AddressOf openVerkabelungMV1_MouseEnter
                AddHandler .pbVerkabelungMV1.MouseLeave, AddressOf openVerkabelungMV1_MouseLeave

                AddHandler .pbVerkabelungMV2.Click, AddressOf openVerkabelungMV2_click
                AddHandler .pbVerkabelungMV2.MouseEnter, AddressOf openVerkabelungMV2_MouseEnter
                AddHandler .pbVerkabelungMV2.MouseLeave, AddressOf openVerkabelungMV2_MouseLeave

                AddHandler .pbVerkabelungYStecker.Click, AddressOf openVerkabelungYStecker_click
                AddHandler .pbVerkabelungYStecker.MouseEnter, AddressOf openVerkabelungYStecker_MouseEnter
                AddHandler .pbVerkabelungYStecker.MouseLeave, AddressOf openVerkabelungYStecker_MouseLeave

                AddHandler .pbVerkabelungPV.Click, AddressOf openVerkabelungPV_click
                AddHandler .pbVerkabelungPV.MouseEnter, AddressOf openVerkabelungPV_MouseEnter
                AddHandler .pbVerkabelungPV.MouseLeave, AddressOf openVerkabelungPV_MouseLeave
                End If
            End With
        End Sub

    End Class

End Namespace
