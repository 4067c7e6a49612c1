' Draws a cabling item for one combination and wires its labels and cable-section menu entries to
' handlers that open the matching cable section. setVerschaltung works out from the combination
' whether any of its Verschaltungen is a string Verschaltung, passes that flag to the base class
' and then stores the index. Each of the two draw routines handles one layout. The generator-only
' layout has one section, from inverter to PV, while the Y-connector layout splits it into
' inverter to Y connector and Y connector to PV. Both routines share the five cable-section menu
' items and colour the drawn sections with m_Color.
Imports Galnelio.Artikel
Imports Galnelio.Auslegung
Imports Galnelio.Berechnung
Imports Galnelio.Auslegung.Verkabelung
Namespace GUI.Auslegung
Partial Public Class UserVerkabelungitem
    Inherits UserAuslegungItem

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base class dispose even if disposing the designer components
        ' throws.
        Try
            ' Components are disposed only on an explicit Dispose call and only if the designer
            ' created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'UserVerkabelungitem
        '
        Me.lblDescription.Location = New System.Drawing.Point(418, 205)
        Me.lblSummenleistung.Location = New System.Drawing.Point(676, 205)
        Me.SetLanguageDependingText(SRM.getString(194912))
        Me.Size = New System.Drawing.Size(700, 208)
        Me.ResumeLayout(False)

    End Sub

#Region "Fields"


    Private m_gueltigeKabel As New List(Of Strecke)

    Private m_offsetStrichHalbeX As Integer
    Private m_offsetStrichHalbeY As Integer


#Region "zeichnen"

    Private m_strfWR As StringFormat
    Private c_fontSizeDescriptionKabel As Integer

#End Region

#Region "Menü"

#Region "Items"

    Private m_verschaltungGroup As Galnelio.Controls.Menue.MenuItem
    Private m_verkabelungGroup As Galnelio.Controls.Menue.MenuItem
    ''' <summary>
    ''' There are five cable-section entries. hideAllVerkabelungMenuItems hides all of them, and
    ''' each draw routine shows only the ones its layout uses: the first for the generator-only
    ''' layout, the first two with a Y connector.
    ''' </summary>
    Private m_kabelStrecke1Item As Galnelio.Controls.Menue.MenuItem
    Private m_kabelStrecke2Item As Galnelio.Controls.Menue.MenuItem

    Private m_kabelStrecke3Item As Galnelio.Controls.Menue.MenuItem
    Private m_kabelStrecke4Item As Galnelio.Controls.Menue.MenuItem
    Private m_kabelStrecke5Item As Galnelio.Controls.Menue.MenuItem


#End Region

#End Region


    Private m_Spannungsabfall As Decimal

#End Region


#Region "Events"


    Public Event oeffneDieAuslegung_Verkabelung As oeffneDieAuslegung_VerkabelungEventHandler
    ''' <summary>
    ''' öffnet die Verschaltung, die durch das Verkablungsitem bestimmt wird
    ''' </summary>
    Public Event oeffneDieVerschaltung_Verkabelung As oeffneDieVerschaltung_VerkabelungEventHandler


    Public Event holeGueltigeKabelAusDatenbank As holeGueltigeKabelAusDatenbankEventHandler

    Public Event setzeKabelstreckeundBerechneWerte As setzeKabelstreckeundBerechneWerteEventHandler
#End Region

#Region "Methods"


#Region "hideAllItems"

    ''' <summary>
    ''' Resets the cable-section menu to empty so that a draw routine can show exactly the entries
    ''' its layout needs, whatever was visible before.
    ''' </summary>
    Private Sub hideAllVerkabelungMenuItems()

        With Me
            .m_kabelStrecke1Item.Visible = False
            .m_kabelStrecke2Item.Visible = False
            .m_kabelStrecke3Item.Visible = False
            .m_kabelStrecke4Item.Visible = False
            .m_kabelStrecke5Item.Visible = False
        End With

    End Sub

#End Region
#Region "setVerschaltung"

    ''' <summary>
    ''' Scans the combination's Verschaltungen and stops at the first one that is a string
    ''' Verschaltung. For example, with three entries where the second is a string Verschaltung, the
    ''' loop exits there and True is passed. An empty list leaves the flag False.
    ''' </summary>
    Public Overloads Sub setVerschaltung(ByRef p_Verschaltung As Galnelio.Auslegung.Verschaltung, ByVal p_VerschaltungsIndex As Integer, ByVal p_kombi As Galnelio.Auslegung.Kombination.Data, ByVal p_Speicher As Galnelio.Artikel.PvSpeicher)
        Dim istStringVerschaltung As Boolean

        istStringVerschaltung = False

        ' getVerschaltungen is called with False. Only the collection it returns is checked, not
        ' p_Verschaltung itself.
        For Each item In p_kombi.getVerschaltungen(False)
            If item.istStringVerschaltung Then
                istStringVerschaltung = True
                Exit For
            End If

        Next

        ' The base class receives the storage article and the combination-wide flag, not the
        ' index, which is assigned afterwards.
        MyBase.setVerschaltung(p_Verschaltung, p_Speicher, istStringVerschaltung)

        'muss nach dem MyBase.setVerschaltung gesetzt werden da sonst der rückschaltIndex zurückgesetzt wird;
        Me.m_VerschaltungsIndex = p_VerschaltungsIndex
    End Sub

#End Region


#Region "zeichneWrMitGenerator"

    ''' <summary>
    ''' p_addhandlerFlag is not read here. The base drawing always runs with False, and this
    ''' override attaches its own handlers below instead.
    ''' </summary>
    Public Overrides Sub zeichneWrMitGenerator(Optional ByVal p_addhandlerFlag As Boolean = True)
        MyBase.zeichneWrMitGenerator(False)

        'zeichnen eines StringWRs
        With Me
            ' The cable-section menu items are created here before they are hidden or shown. The
            ' Y-connector routine does not create them, so it depends on them already existing.
            .erzeugeKabelStreckenItems()
            .hideAllVerkabelungMenuItems()
            ' Only one section exists in this layout, so only the first entry is offered.
            .m_kabelStrecke1Item.Visible = True

            ' Menu entries get Click and MouseEnter, but unlike the labels they get no MouseLeave
            ' handler. AddHandler adds a new subscription on every call and nothing here removes
            ' one, so each further call adds another handler per event.
            AddHandler .m_kabelStrecke1Item.Click, AddressOf openVerkabelungWRbisPV_click
            AddHandler .m_kabelStrecke1Item.MouseEnter, AddressOf openVerkabelungWRbisPV_MouseEnter

            ' Every info label opens the same inverter-to-PV section, so clicking or hovering
            ' anywhere on the item acts on the single cable run.
            AddHandler .labKombination.Click, AddressOf openVerkabelungWRbisPV_click
            AddHandler .labKombination.MouseEnter, AddressOf openVerkabelungWRbisPV_MouseEnter
            AddHandler .labKombination.MouseLeave, AddressOf openVerkabelungWRbisPV_MouseLeave

            AddHandler .labKombinationNummer.Click, AddressOf openVerkabelungWRbisPV_click
            AddHandler .labKombinationNummer.MouseEnter, AddressOf openVerkabelungWRbisPV_MouseEnter
            AddHandler .labKombinationNummer.MouseLeave, AddressOf openVerkabelungWRbisPV_MouseLeave

            AddHandler .labPVModuleInfo.Click, AddressOf openVerkabelungWRbisPV_click
            AddHandler .labPVModuleInfo.MouseEnter, AddressOf openVerkabelungWRbisPV_MouseEnter
            AddHandler .labPVModuleInfo.MouseLeave, AddressOf openVerkabelungWRbisPV_MouseLeave

            AddHandler .labWRInfo.Click, AddressOf openVerkabelungWRbisPV_click
            AddHandler .labWRInfo.MouseEnter, AddressOf openVerkabelungWRbisPV_MouseEnter
            AddHandler .labWRInfo.MouseLeave, AddressOf openVerkabelungWRbisPV_MouseLeave

            AddHandler .labDCFInfo.Click, AddressOf openVerkabelungWRbisPV_click
            AddHandler .labDCFInfo.MouseEnter, AddressOf openVerkabelungWRbisPV_MouseEnter
            AddHandler .labDCFInfo.MouseLeave, AddressOf openVerkabelungWRbisPV_MouseLeave

            AddHandler .labMV1Info.Click, AddressOf openVerkabelungWRbisPV_click
            AddHandler .labMV1Info.MouseEnter, AddressOf openVerkabelungWRbisPV_MouseEnter
            AddHandler .labMV1Info.MouseLeave, AddressOf openVerkabelungWRbisPV_MouseLeave

            AddHandler .labMV2Info.Click, AddressOf openVerkabelungWRbisPV_click
            AddHandler .labMV2Info.MouseEnter, AddressOf openVerkabelungWRbisPV_MouseEnter
            AddHandler .labMV2Info.MouseLeave, AddressOf openVerkabelungWRbisPV_MouseLeave

            AddHandler .labYSteckerInfo.Click, AddressOf openVerkabelungWRbisPV_click
            AddHandler .labYSteckerInfo.MouseEnter, AddressOf openVerkabelungWRbisPV_MouseEnter
            AddHandler .labYSteckerInfo.MouseLeave, AddressOf openVerkabelungWRbisPV_MouseLeave

            ' The single section is drawn in the item's current colour.
            .FarbeWRbisPV = m_Color
        End With

    End Sub

#End Region
#Region "zeichneWrMitGeneratorUndYStecker"

    ''' <summary>
    ''' As in the generator-only layout, p_addhandlerFlag is ignored and the base drawing runs with
    ''' False. Unlike that routine, this one does not call erzeugeKabelStreckenItems, so
    ''' m_kabelStrecke1Item and m_kabelStrecke2Item must already have been created.
    ''' </summary>
    Public Overrides Sub zeichneWrMitGeneratorUndYStecker(Optional ByVal p_addhandlerFlag As Boolean = True)
        MyBase.zeichneWrMitGeneratorUndYStecker(False)


        With Me
            .hideAllVerkabelungMenuItems()
            ' Two sections exist in this layout, so the first two entries are shown and the other
            ' three stay hidden.
            .m_kabelStrecke1Item.Visible = True
            .m_kabelStrecke2Item.Visible = True

            ' Entry 1 maps to the inverter-to-Y-connector section and entry 2 to the
            ' Y-connector-to-PV section.
            AddHandler .m_kabelStrecke1Item.Click, AddressOf openVerkabelungWRbisYStecker_click
            AddHandler .m_kabelStrecke1Item.MouseEnter, AddressOf openVerkabelungWRbisYStecker_MouseEnter
            AddHandler .m_kabelStrecke2Item.Click, AddressOf openVerkabelungYSteckerbisPV_click
            AddHandler .m_kabelStrecke2Item.MouseEnter, AddressOf openVerkabelungYSteckerbisPV_MouseEnter

            ' All labels except the Y-connector label open the inverter-to-Y-connector section.
            AddHandler .labKombination.Click, AddressOf openVerkabelungWRbisYStecker_click
            AddHandler .labKombination.MouseEnter, AddressOf openVerkabelungWRbisYStecker_MouseEnter
            AddHandler .labKombination.MouseLeave, AddressOf openVerkabelungWRbisYStecker_MouseLeave

            AddHandler .labKombinationNummer.Click, AddressOf openVerkabelungWRbisYStecker_click
            AddHandler .labKombinationNummer.MouseEnter, AddressOf openVerkabelungWRbisYStecker_MouseEnter
            AddHandler .labKombinationNummer.MouseLeave, AddressOf openVerkabelungWRbisYStecker_MouseLeave

            AddHandler .labPVModuleInfo.Click, AddressOf openVerkabelungWRbisYStecker_click
            AddHandler .labPVModuleInfo.MouseEnter, AddressOf openVerkabelungWRbisYStecker_MouseEnter
            AddHandler .labPVModuleInfo.MouseLeave, AddressOf openVerkabelungWRbisYStecker_MouseLeave

            AddHandler .labWRInfo.Click, AddressOf openVerkabelungWRbisYStecker_click
            AddHandler .labWRInfo.MouseEnter, AddressOf openVerkabelungWRbisYStecker_MouseEnter
            AddHandler .labWRInfo.MouseLeave, AddressOf openVerkabelungWRbisYStecker_MouseLeave

            AddHandler .labDCFInfo.Click, AddressOf openVerkabelungWRbisYStecker_click
            AddHandler .labDCFInfo.MouseEnter, AddressOf openVerkabelungWRbisYStecker_MouseEnter
            AddHandler .labDCFInfo.MouseLeave, AddressOf openVerkabelungWRbisYStecker_MouseLeave

            AddHandler .labMV1Info.Click, AddressOf openVerkabelungWRbisYStecker_click
            AddHandler .labMV1Info.MouseEnter, AddressOf openVerkabelungWRbisYStecker_MouseEnter
            AddHandler .labMV1Info.MouseLeave, AddressOf openVerkabelungWRbisYStecker_MouseLeave

            AddHandler .labMV2Info.Click, AddressOf openVerkabelungWRbisYStecker_click
            AddHandler .labMV2Info.MouseEnter, AddressOf openVerkabelungWRbisYStecker_MouseEnter
            AddHandler .labMV2Info.MouseLeave, AddressOf openVerkabelungWRbisYStecker_MouseLeave

            ' The Y-connector label is the only label that leads to the Y-connector-to-PV section.
            AddHandler .labYSteckerInfo.Click, AddressOf openVerkabelungYSteckerbisPV_click
            AddHandler .labYSteckerInfo.MouseEnter, AddressOf openVerkabelungYSteckerbisPV_MouseEnter
            AddHandler .labYSteckerInfo.MouseLeave, AddressOf openVerkabelungYSteckerbisPV_MouseLeave

            ' Both sections start in the same colour, m_Color.
            .FarbeWRbisYStecker = m_Color
            .FarbeYSteckerbisPV = m_Color
        End With
    End Sub

#End Region

#End Region

End Class
End Namespace
