' A settings panel for one mounting system. It turns the values entered on screen into a
' configured PVscout.BaseGestellsystem.Welvotia object and returns it as a BaseGestellsystem.
' erstelleGestellsystemVonGUI takes the snow and wind loads from the project or computes them. It
' then reads the apron, clip, surface and laminate-size controls and picks an article number. The
' module held by the owning FrmGestellsystem is passed along, and its laminate size may be changed
' first. All values go to the system in a single setzeParameter call.
Partial Public Class UserGestellsystemWelvotiaGarleren
  Inherits Galnelio.UserControl
  Implements Galnelio.IUserGestellsystemTyp

  Friend WithEvents grpGestellsystem As Galnelio.Controls.GroupBoxLanguage
  Friend WithEvents lblTraufschuerzeZuschnitt As Galnelio.Controls.LabelLanguage
  Friend WithEvents comboTraufschuerzeZuschnitt As Galnelio.Controls.ComboBoxLanguage
  Friend WithEvents tbZiegelhoehe As Galnelio.Controls.TextBoxDescValueUnitLanguage
  Friend WithEvents cbVerblechung As Galnelio.Controls.CheckBoxLanguage
  Friend WithEvents comboTraufschuerze As Galnelio.Controls.ComboBoxLanguage
  Friend WithEvents lblTraufenSchuerze As Galnelio.Controls.LabelLanguage
  Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
  Friend WithEvents pbSchemaDarstellungGarleren As System.Windows.Forms.PictureBox
  Friend WithEvents cbAnzahlModulbuegel As Galnelio.Controls.CheckBoxLanguage
  Friend WithEvents comboOberflaecheGarleren As Galnelio.Controls.ComboBoxLanguage
  Friend WithEvents labOberflaecheGarleren As Galnelio.Controls.LabelLanguage
  Friend WithEvents tbModulbuegelEckbereich As Galnelio.Controls.TextBoxDescValueUnitLanguage
  Friend WithEvents tbModulbuegelRandbereich As Galnelio.Controls.TextBoxDescValueUnitLanguage
  Friend WithEvents tbModulbuegelNormalbereich As Galnelio.Controls.TextBoxDescValueUnitLanguage
  Friend WithEvents cbTraufschuerzeDoppelt As Galnelio.Controls.CheckBoxLanguage
  Friend WithEvents lblLaminatmass As Galnelio.Controls.LabelLanguage
  Friend WithEvents tbModulLaengeOhneRahmen_mm As Galnelio.Controls.TextBoxDescValueUnitLanguage
  Friend WithEvents tbModulBreiteOhneRahmen_mm As Galnelio.Controls.TextBoxDescValueUnitLanguage
  Friend WithEvents lblHinweisNichtSolrifmodul As Galnelio.Controls.LabelLanguage
  Friend WithEvents lblAufbauModul As Galnelio.Controls.LabelLanguage
  Friend WithEvents rbGlasFolieModul As Galnelio.Controls.RadioButton.RadioButtonLanguage
  Friend WithEvents rbGlasGlasModul As Galnelio.Controls.RadioButton.RadioButtonLanguage


#Region " Dachhakenbeschriftung"


  ''' <summary>
  ''' Requires the control to sit on a FrmGestellsystem. If it sits on another form, the CType
  ''' throws. If it has no form, FindForm returns Nothing and reading Projekt fails.
  ''' </summary>
  Public Function erstelleGestellsystemVonGUI(ByVal p_DatenVonOberflaecheUbernehmen As Boolean) As PVscout.Dachzeichnung.BaseGestellsystem Implements Galnelio.IUserGestellsystemTyp.erstelleGestellsystemVonGUI

    Dim MontagesystemNR100 As New PVscout.BaseGestellsystem.Welvotia

    Dim Projekt As Projekt = CType(Me.FindForm(), FrmGestellsystem).Projekt

    Dim DatenDachzeichnung As PVscout.Dachzeichnung.DatenDachzeichnung = CType(PVscout.Dachzeichnung.DatenDachzeichnung.getAktuelleDaten(), PVscout.Dachzeichnung.DatenDachzeichnung)

    Dim Schneelast As Decimal = 0
    Dim Windlast As Decimal = 0

    ' With manual loads the project's stored values are used unchanged. Otherwise both loads are
    ' computed from the project's location and the current roof drawing.
    If Projekt.LastenManuell Then

      Windlast = Projekt.Windlast
      Schneelast = Projekt.Schneelast

    Else

      Dim ci As System.Globalization.CultureInfo = Nothing
      ' The culture is built from the project country's language name. If that name is not a valid
      ' culture, the constructor throws, and the calculation below receives Nothing instead.
      Try
        ci = New System.Globalization.CultureInfo(Projekt.Land.Sprache, True)
      Catch ex As Exception
        ci = Nothing
      End Try

      Dim standort As Galnelio.[Interface].Statik.IStandort = CType(Projekt.Standort, Galnelio.[Interface].Statik.IStandort)

      Dim dh As Galnelio.[Interface].Statik.IDach = CType(DatenDachzeichnung.Dach, Galnelio.[Interface].Statik.IDach)

      ' Snow load and wind load come from the same calculation object, built from the culture,
      ' location and roof, so both use one set of inputs.
      Dim LastEigenGewicht As Galnelio.Lastberechnung.LastberechnungAllgemein = New Galnelio.Lastberechnung.LastberechnungAllgemein(ci, standort, dh, False, False)
      Schneelast = LastEigenGewicht.berechneSchneelast()
      Windlast = LastEigenGewicht.berechneWindlast()

    End If

    Dim PVModul As Galnelio.Artikel.PVModul = CType(Me.FindForm(), FrmGestellsystem).PVModul

    Dim Dachneigung As Decimal = CDec(DatenDachzeichnung.Dachneigung)

    Dim bVerblechung As Boolean = Me.cbVerblechung.Checked
    ' The combos hold the types' own items (getItems), so the selected item is the value. With no
    ' selection it is Nothing.
    Dim eTraufschuerze As Welvotia.Typ.Traufschuerze = CType(Me.comboTraufschuerze.SelectedItem, Welvotia.Typ.Traufschuerze)
    Dim bDoppelteTraufschuerze As Boolean = Me.cbTraufschuerzeDoppelt.Checked
    Dim eZuschnitt As Welvotia.Typ.TraufSchuerzeZuschnitt = CType(Me.comboTraufschuerzeZuschnitt.SelectedItem, Welvotia.Typ.TraufSchuerzeZuschnitt)
    Dim iZiegelhoehe As Integer = Me.tbZiegelhoehe.getValueAsInteger(0)
    Dim eGarlerenObflaeche As Welvotia.Typ.GarlerenOberflaeche = CType(Me.comboOberflaecheGarleren.SelectedItem, Welvotia.Typ.GarlerenOberflaeche)
    ' Glass thickness is always this fixed value. None of the controls, including the glass/glass
    ' radio button, changes it.
    Dim eGlassdicke As Welvotia.Typ.Glasdicke = Welvotia.Typ.Glasdicke.GLASDICKE3_2MM
    Dim bAnzahlModulbuegel As Boolean = Me.cbAnzahlModulbuegel.Checked
    Dim iModulbuegelEckbereich As Integer = Me.tbModulbuegelEckbereich.getValueAsInteger(0)
    Dim iModulbuegelRandbereich As Integer = Me.tbModulbuegelRandbereich.getValueAsInteger(0)
    Dim iModulbuegelNormalbereich As Integer = Me.tbModulbuegelNormalbereich.getValueAsInteger(0)
    Dim dModulLaenge As Double = Me.tbModulLaengeOhneRahmen_mm.getValueAsDouble(0)
    Dim dModulBreite As Double = Me.tbModulBreiteOhneRahmen_mm.getValueAsDouble(0)

    Dim Artikelnummer As String = ""

    ' The glass/glass choice sets a fixed article number here. A database match further down can
    ' still replace it.
    If Me.rbGlasGlasModul.Checked Then
      Artikelnummer = "ARTIKELNUMMER"
    End If

    If PVModul IsNot Nothing Then

      ' Looks up the selected module by its article number in the Garleren module data. The result
      ' is cast, so the lookup must return a GarleRenModul or Nothing.
      Dim ModulWerte As ModDatenbankGarleRen.GarleRenModul = CType(ModDatenbankGarleRen.findeModul(PVModul.Artikelnummer), ModDatenbankGarleRen.GarleRenModul)

      ' Modules missing from the Garleren database take the laminate size from the screen. This
      ' changes the PVModul object that the form holds.
      If ModulWerte Is Nothing Then
        PVModul.BreiteOhneRahmen_mm = CDec(dModulBreite)
        PVModul.LaengeOhneRahmen_mm = CDec(dModulLaenge)
      ElseIf ModulWerte.Artikel_Nr.IndexOf("10128") <> -1 Then
        Artikelnummer = "10128"
      End If

    End If

    ' The arguments are positional. The clip counts go in the order edge, normal, corner
    ' (Randbereich, Normalbereich, Eckbereich), which differs from the order they are read above.
    ' Check the setzeParameter signature before reordering anything.
    MontagesystemNR100.setzeParameter(PVModul, Schneelast, Windlast, Dachneigung, bVerblechung, eTraufschuerze, iZiegelhoehe, eZuschnitt, iModulbuegelRandbereich, iModulbuegelNormalbereich, iModulbuegelEckbereich, bAnzahlModulbuegel, eGarlerenObflaeche, eGlassdicke, bDoppelteTraufschuerze, dModulLaenge, dModulBreite, Artikelnummer)

    Return MontagesystemNR100

  End Function


#End Region

End Class
